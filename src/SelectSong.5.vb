' Loads the song for the selected grid row (curRow) into the shared curSong, either from the
' curSongs cache keyed by the SongID text or by building a new Song with setThisSong, and then
' shows it on the form. In normal view, setSong starts a BackgroundWorker: DoWork does the load,
' and RunWorkerCompleted builds the text displays on the UI thread, caches the song and calls
' DisplaySong. Full-screen mode loads the song straight away through getSongforFullScreen instead.
' DisplaySong fills the rich text boxes, picks the display mode, and refreshes the images, details
' tab, links, toolbar buttons and status line. mbPlaylist and curPLSong switch many steps to
' playlist-specific values, and mbBWProcessing and mbBWCancelled coordinate the worker with
' repeated selections.
Imports System.Text.RegularExpressions
Imports System.IO
Partial Public Class SelectSong
    Inherits Form

#Region "Variable Declaration"

#End Region

#Region "Grab Current Song details"
    ''' <summary>
    ''' Returns the cached song when curSongs has an entry for the row's SongID. When that lookup or
    ''' the title read throws, the Catch builds a new Song and reports any failure to the caller
    ''' through the ByRef songError.
    ''' </summary>
    Private Sub setCurSong(ByRef songError As String)
        Try
            strinfo = ""
            curSong = CType(curSongs(CStr(curRow.Item("SongID"))), Song)
            curSong.CurrentTitle = Trim(curRow.Item("Title").ToString)
            'only one setCurSong will be running, so this needs updating so that the correct song is selected.
            'If the loading takes a long time, then it's possible that the song could change before the song has been fully loaded.
        Catch ex As Exception
            ' The song is built and its text displays are set before caching, and it is added to
            ' curSongs only when songError is still empty, so a failed load is not cached and is
            ' tried again next time.
            curSong = New Song()
            Try
                curSong.CurrentTitle = Trim(curRow.Item("Title").ToString)
                Call setThisSong(curSong, CInt(curRow.Item("SongID")))
                Call setTextDisplays(songError)
                If songError = "" Then
                    Try
                        ' A second Add with a key already in the collection throws, and the empty
                        ' Catch lets the song stay uncached without any error.
                        curSongs.Add(curSong, CStr(curSong.SongID))
                    Catch errs As Exception
                    End Try
                End If
            Catch err As Exception
                songError = err.Message
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Loads DisplayText, which defaults to SongFile, into rtbHidden so it can be coloured and
    ''' measured. The capo version is built only outside playlist mode. Plain lyrics are extracted
    ''' only when the song has no stored lyrics RTF. Any exception ends up in the caller's
    ''' songError.
    ''' </summary>
    Private Sub setTextDisplays(ByRef songError As String)
        Try
            With curSong
                If .DisplayText Is Nothing Then .DisplayText = .SongFile
                rtbHidden.Rtf = .DisplayText
                setColour(rtbHidden, curSong)
                If mbPlaylist = False Then
                    If fScreenLoaded Then 'setting the NoCapoButton onclick event doesn't trigger when screens are swapped.
                        ' This Exit Sub leaves the whole routine, so in full screen with capo
                        ' chords off, the lyrics extraction below is skipped as well.
                        If .DisplayCapoChords = False Then Exit Sub
                    End If
                    setCapoDisplayText(.DisplayText)
                End If
                ' The text to extract is whatever rtbHidden holds after setColour, and an empty
                ' box leaves Lyrics unchanged.
                If .LyricsFile = "" Then
                    If rtbHidden.Text <> "" Then .Lyrics = ExtractLyrics(rtbHidden, curSong)
                End If

            End With

        Catch err As Exception
            songError = err.Message
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the capo chord view from the RTF passed in. When the RTF yields no lines, nothing
    ''' else changes. Otherwise it uses the playlist song's capo key in playlist mode and the song's
    ''' own capo key elsewhere. The key gets its language and key column before CreateCapoChords
    ''' receives it. The resulting RTF is stored back on the song, and the fret is set from the
    ''' key's TransValue.
    ''' </summary>
    Public Sub setCapoDisplayText(ByVal strrtf As String)
        rtbCapo.Rtf = strrtf
        If rtbCapo.Lines.Count > 0 Then
            If mbPlaylist = True Then
                curPLSong.PLCapoKey.keyEuro = curPLSong.Details.sLanguage
                curPLSong.PLCapoKey.setKeyCol(curPLSong.PLCapoKey.TransposeKey)
                CreateCapoChords(rtbCapo, curSong, curPLSong.PLCapoKey)
                curPLSong.PLCapoDisplayText = rtbCapo.Rtf
                Call setFret(curPLSong.PLCapoKey.TransValue)
            Else
                curSong.CapoKey.keyEuro = curSong.sLanguage
                curSong.CapoKey.setKeyCol(curSong.CapoKey.TransposeKey)
                CreateCapoChords(rtbCapo, curSong, curSong.CapoKey)
                curSong.CapoDisplayText = rtbCapo.Rtf
                Call setFret(curSong.CapoKey.TransValue)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Full-screen counterpart of the background load. It does the same cache-or-build step
    ''' synchronously on the calling thread, does not call DisplaySong, and reports failures in a
    ''' message box instead of a ByRef string.
    ''' </summary>
    Private Sub getSongforFullScreen()
        Try
            strinfo = ""
            curSong = CType(curSongs(CStr(curRow.Item("SongID"))), Song)
            curSong.CurrentTitle = Trim(curRow.Item("Title").ToString)
        Catch ex As Exception
            curSong = New Song()
            Call setThisSong(curSong, CInt(curRow.Item("SongID")))
            ' Text displays are built only when the default display is not 1. As in setCurSong,
            ' the song is cached only if loading succeeds.
            Dim errormessage As String = ""
            If curSong.defaultDisplay <> 1 Then
                Call setTextDisplays(errormessage)
            End If
            ' When defaultDisplay is 1, setTextDisplays is skipped and errormessage stays empty,
            ' so the song is still cached.
            If errormessage = "" Then
                Try
                    curSongs.Add(curSong, CStr(curSong.SongID))
                Catch err As Exception
                End Try
            Else
                ShowMessageBox(errormessage, getLangMessage("Error"), "Ok", "")
            End If
        End Try
    End Sub
#End Region

#Region "Display Current Song"
    Public Sub setSong()
        If fScreenLoaded = True Then
            getSongforFullScreen()
            Exit Sub
        End If
        Me.flSongPanel.Visible = True
        MDIMain.StatusStrip.Items(0).Text = "Status:"
        ' RunWorkerCompleted compares the status text with this exact string to decide whether a
        ' cancelled load should be restarted, so the two must stay identical.
        MDIMain.StatusStrip.Items(1).Text = "Loading song details ..."
        If mbBWProcessing = True Then
            If Not IsNothing(curSong) Then
                If curSong.SongID.ToString = CStr(curRow.Item("SongID")) Then
                    'the background worker is processing this song
                    'otherwise need to cancel and start a new one.
                    Exit Sub
                End If
            End If
            mbBWCancelled = True
            Me.backgroundWorker1.CancelAsync()
        Else
            mbBWCancelled = False
        End If
        If mbBWProcessing = False Then
            ' A fresh worker is created for each run. Because the field has Handles clauses,
            ' assigning the new instance attaches DoWork and RunWorkerCompleted to it.
            Me.backgroundWorker1 = New System.ComponentModel.BackgroundWorker()
            Me.backgroundWorker1.WorkerSupportsCancellation = True
            Me.backgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and reads curRow at the time it runs, so it loads whichever row is
    ''' selected then. It checks for cancellation before and after setThisSong but cannot interrupt
    ''' that call. It only fills curSong and strErr. The text displays and the form are updated
    ''' later in RunWorkerCompleted on the UI thread.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWorker1.DoWork
        mbBWProcessing = True
        strErr = ""
        Try
            strinfo = ""
            curSong = CType(curSongs(CStr(curRow.Item("SongID"))), Song)
            curSong.CurrentTitle = Trim(curRow.Item("Title").ToString)
            'only one setCurSong will be running, so this needs updating so that the correct song is selected.
            'If the loading takes a long time, then it's possible that the song could change before the song has been fully loaded.
        Catch ex As Exception
            curSong = New Song()
            Try
                curSong.CurrentTitle = Trim(curRow.Item("Title").ToString)
                If backgroundWorker1.CancellationPending Then
                    mbBWCancelled = True
                    e.Cancel = True
                Else
                    ' mbBWCancelled may already have been set by setSong, and in that case the
                    ' expensive load is skipped.
                    If mbBWCancelled = False Then setThisSong(curSong, CInt(curRow.Item("SongID")))
                    If backgroundWorker1.CancellationPending Then
                        mbBWCancelled = True
                        e.Cancel = True
                    End If
                End If
            Catch err As Exception
                ' The full exception text, not just the message, is kept so RunWorkerCompleted can
                ' show it and skip display and caching.
                strErr = err.ToString
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' After a cancelled run, both flags are reset. If the status still shows the loading text set
    ''' by setSong, a new worker is started for the current row, and nothing from the cancelled run
    ''' is displayed. After a normal run, the text displays are built, the song is cached and shown,
    ''' or on error the panel is hidden and the song buttons are disabled.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorker1.RunWorkerCompleted
        If mbBWCancelled = True Or e.Cancelled = True Then
            mbBWCancelled = False
            mbBWProcessing = False
            If MDIMain.StatusStrip.Items(1).Text = "Loading song details ..." Then
                Me.backgroundWorker1 = New System.ComponentModel.BackgroundWorker()
                Me.backgroundWorker1.WorkerSupportsCancellation = True
                Me.backgroundWorker1.RunWorkerAsync()
            End If
            Exit Sub
        End If
        Try
            ' setTextDisplays writes its own failure into strErr, which sends this run to the
            ' error branch below.
            If strErr = "" Then Call setTextDisplays(strErr)
        Catch ex As Exception
        End Try
        If strErr = "" Then
            Try
                curSongs.Add(curSong, CStr(curSong.SongID))
            Catch err As Exception
            End Try
            Me.Cursor = Cursors.WaitCursor
            DisplaySong(curSong)
            Me.Cursor = Cursors.Default
        Else
            ShowMessageBox(strErr, getLangMessage("Error"), "Ok", "")
            Me.flSongPanel.Visible = False
            MDIMain.DisableSongButtons()
            Me.Cursor = Cursors.Default
            MDIMain.SetStatus()
        End If
        ' The flag is cleared only after the song has been displayed, so it covers the whole
        ' load-and-display sequence.
        mbBWProcessing = False

        ' Keeps the title box in step with the loaded song when the first songs tab and
        ' RadioButton1 are active.
        If Me.tcSongs.SelectedIndex = 0 And Me.RadioButton1.Checked Then
            'update drop down list
            If Me.tbtitles.Text <> curSong.CurrentTitle Then
                'drop down list needs updating
                Call SelectItem()
            End If
        End If

        ' An add-to-playlist request made during loading is carried out here. The flag is cleared
        ' first so that a failing add is not repeated on the next load.
        If mbAddToPlaylist Then
            mbAddToPlaylist = False
            Try
                Call AddToPlaylist()
            Catch err As Exception
            End Try
        End If
    End Sub
#End Region

#Region "Image Display"
    ''' <summary>
    ''' Only GdViewer children of pnlDisplayImg are hidden, and other controls in the panel keep
    ''' their visibility.
    ''' </summary>
    Public Sub imginvisible()
        For Each c As Object In pnlDisplayImg.Controls
            If TypeOf c Is GdPicture14.GdViewer Then
                CType(c, GdPicture14.GdViewer).Visible = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets each viewer to fit its own size and shows it. The toolbar state is then refreshed only
    ''' when a song is loaded.
    ''' </summary>
    Public Sub resizeimgs()
        For Each c As Object In pnlDisplayImg.Controls
            If TypeOf c Is GdPicture14.GdViewer Then
                CType(c, GdPicture14.GdViewer).ZoomMode = GdPicture14.ViewerZoomMode.ZoomModeFitToViewer
                CType(c, GdPicture14.GdViewer).Visible = True
            End If
        Next
        If curSong IsNot Nothing Then
            Call setSongButtons(curSong)
        End If
    End Sub
#End Region

#Region "Display Current Song"
    Public Sub refreshThisSong()
        ' Display 2 also refreshes the details tab. Displays 0, 1 and 2 rebuild the text and
        ' redisplay the whole song.
        Select Case curSong.curDisplay
            Case 2
                setTags(curSong)
                ' Errors gathered in songError are not checked, and DisplaySong runs either way.
                Dim songError As String = ""
                Call setTextDisplays(songError)
                Call DisplaySong(curSong)
            Case 1, 0
                Dim songError As String = ""
                Call setTextDisplays(songError)
                Call DisplaySong(curSong)
        End Select
    End Sub
#End Region

#Region "Display Tab Tab page handling"
    ''' <summary>
    ''' Rebuilds the details tab in rtbOther as heading and detail pairs appended in order. Empty
    ''' fields are collected into one comma-separated "Missing information" entry at the end. Bible
    ''' references and CCLI number appear only when the user uses Bible data, and they are never
    ''' counted as missing. Any exception stops the remaining entries without a message. The wait
    ''' cursor is restored after DoEvents lets the box repaint.
    ''' </summary>
    Public Sub setTags(ByVal tSong As Song)
        Dim strall As String = ""
        Dim strmissing As String
        Cursor = Cursors.WaitCursor
        clearTags()
        'display song title data
        strall = getLangString(" (DEFAULT TITLE)")
        Try
            With tSong
                'display all titles
                Dim strTitles As String = ""
                ' Titles is indexed from 1. For example, titles "A" and "B" with defTitle "B" give
                ' "A", a new line, then "B (DEFAULT TITLE)" with the suffix localized.
                For i As Integer = 1 To .Titles.Count
                    If strTitles = "" Then
                        strTitles = .Titles(i).ToString
                    Else
                        strTitles = strTitles & vbNewLine & .Titles(i).ToString
                    End If
                    If .Titles(i).ToString = .defTitle Then
                        Dim ii As Integer
                        ii = i - 1
                        strTitles = strTitles & strall
                    End If
                Next
                ' Clearing puts the caret at the start, so each SelectedText write in
                ' setTagHeading and setTagDtl appends after the previous one.
                rtbOther.Clear()
                strmissing = ""
                setTagHeading("First line")
                setTagDtl(.FirstLine)

                setTagHeading("Current Title")
                setTagDtl(.CurrentTitle)


                setTagHeading("All Titles")
                setTagDtl(strTitles)

                setTagHeading("Libraries")
                If .mySongLibraries.Count > 0 Then
                    Dim strLibraries As String = ""

                    ' mySongLibraries is indexed from 0, unlike Titles, and its names are joined
                    ' with new lines.
                    For i As Integer = 0 To .mySongLibraries.Count - 1
                        If Not strLibraries = "" Then strLibraries = strLibraries & vbNewLine
                        strLibraries = strLibraries & .mySongLibraries(i).LibName
                    Next i
                    setTagDtl(strLibraries)
                Else
                    setTagDtl(getTagstring("None"))
                End If

                If .Melody <> "" Then
                    setTagHeading("Melody")
                    setTagDtl(.Melody)

                Else
                    strmissing = setNoneText(strmissing, "Melody")
                End If
                setTagHeading("Tempo")
                ' Tempo is always listed, even when it has no meaningful value, and it is never
                ' added to the missing list.
                setTagDtl(CStr(.Tempo))

                If .CopyInfo <> "" Then
                    setTagHeading("Copyright Information")
                    setTagDtl(.CopyInfo)
                Else
                    strmissing = setNoneText(strmissing, "Copyright information")
                End If
                If .Author <> "" Then
                    setTagHeading("Author")
                    setTagDtl(.Author)
                Else
                    strmissing = setNoneText(strmissing, "Author")
                End If
                If .TopicStr <> "" Then
                    setTagHeading("Categories")
                    setTagDtl(.TopicStr)
                Else
                    strmissing = setNoneText(strmissing, "Categories")
                End If
                If CurrentUser.UseBible Then
                    If .BibleRefstr <> "" Then
                        setTagHeading("Bible references")
                        setTagDtl(.BibleRefstr)
                    End If
                    If .CCLINumber <> "" Then
                        setTagHeading("CCLI#")
                        setTagDtl(.CCLINumber)
                    End If

                End If
                If .ArchiveNumber <> "" Then
                    setTagHeading("Archive number")
                    setTagDtl(.ArchiveNumber)
                End If
                If .AudioPath <> "" Then
                    setTagHeading("Audio path")
                    setTagDtl(.AudioPath)
                Else
                    strmissing = setNoneText(strmissing, "Audio path")
                End If
                If .Notes <> "" Then
                    setTagHeading("Performance Notes")

                    setTagDtl(.Notes)
                Else
                    strmissing = setNoneText(strmissing, "Performance notes")
                End If
                If mbPlaylist Then
                    'playlist tab is selected
                    If Not curPLSong Is Nothing Then
                        ' Playlist notes are shown only when they are non-empty and differ from
                        ' the song's own notes, so identical text is not repeated.
                        If curPLSong.PLNotes <> .Notes And curPLSong.PLNotes <> "" Then
                            setTagHeading("Playlist song Notes")
                            setTagDtl(curPLSong.PLNotes)
                        End If
                    End If
                End If

                ' For example, with Melody and Author empty, the entry reads "Melody, Author"
                ' (localized), a blank line, then the prompt to press Edit.
                If strmissing <> "" Then
                    setTagHeading("Missing information")
                    setTagDtl(strmissing & vbNewLine & vbNewLine & getTagstring("Press Edit to add this information."))
                End If

            End With
        Catch
        End Try
        Call Application.DoEvents()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Builds the missing-fields list. The first item has no separator, and later items are added
    ''' after ", ". For example, "" plus "Tempo" gives "Tempo", and that plus "Author" gives "Tempo,
    ''' Author".
    ''' </summary>
    Private Function setNoneText(ByVal strnone As String, ByVal strtext As String) As String
        If strnone = "" Then
            strnone = getTagstring(strtext)
        Else
            strnone = strnone & ", " & getTagstring(strtext)
        End If
        Return strnone
    End Function
    ''' <summary>
    ''' The selection formatting is set before SelectedText, so the inserted heading is bold dark
    ''' blue with no indent, followed by a colon and one line break.
    ''' </summary>
    Private Sub setTagHeading(ByVal strtext As String)
        With rtbOther
            .SelectionColor = Color.DarkBlue
            .SelectionFont = New Font(.Font, FontStyle.Bold)
            .SelectionIndent = 0
            .SelectedText = getTagstring(strtext) & ":" & vbCrLf
        End With
    End Sub
    ''' <summary>
    ''' Detail text is regular black, indented 20 pixels, and ends with two line breaks so a blank
    ''' line separates it from the next heading.
    ''' </summary>
    Private Sub setTagDtl(ByVal strtext As String)
        With rtbOther
            .SelectionColor = Color.Black
            .SelectionFont = New Font(.Font, FontStyle.Regular)
            .SelectionIndent = 20
            .SelectedText = strtext & vbCrLf & vbCrLf
        End With
    End Sub
#End Region

#Region "Display information when displaying a Song"
    ''' <summary>
    ''' Shows the song-related toolbar and menu items. Editing is disabled in playlist mode, and the
    ''' audio commands are enabled only when the song has an audio path. Printing depends on the
    ''' display tab: tab 1 needs lyrics text, tab 2 never prints, and every other tab can print.
    ''' </summary>
    Private Sub setSongButtons(ByVal thisSong As Song)
        MDIMain.tbFullScreen.Visible = True
        MDIMain.mnuFullScreen.Enabled = True
        MDIMain.tsbTempo.Visible = True
        MDIMain.mnuTempo.Enabled = True
        MDIMain.tbNotes.Visible = True
        MDIMain.mnuNotes.Enabled = True
        MDIMain.tbAudio.Visible = True
        MDIMain.tss.Visible = True
        MDIMain.tsbAnnotations.Visible = True
        MDIMain.tsbMagnify.Visible = True
        MDIMain.tsbSearch.Visible = True
        If mbPlaylist = True Then
            MDIMain.enableEditbuttons(False)
        Else
            MDIMain.enableEditbuttons(True)
        End If

        If thisSong.AudioPath <> "" Then
            MDIMain.tbAudio.Enabled = True
            MDIMain.mnuAudio.Enabled = True
        Else
            MDIMain.tbAudio.Enabled = False
            MDIMain.mnuAudio.Enabled = False
        End If
        Select Case tcDisplayType.SelectedIndex
            Case 1
                ' txt
                If rtbLyrics2.Text = "" Then
                    MDIMain.enablePrintButtons(False)
                Else
                    MDIMain.enablePrintButtons(True)
                End If
            Case 2
                MDIMain.enablePrintButtons(False)
            Case Else
                MDIMain.enablePrintButtons(True)

        End Select

    End Sub
    ''' <summary>
    ''' Shared display routine for both the worker path and direct callers.
    ''' </summary>
    Public Sub DisplaySong(ByVal thisSong As Song)
        'this routine is where the song is displayed:
        'a. from the first node in the treeview
        'b. when a new node in the treeview is selected
        'c. when a search from the search screen is selected.
        'At this point we know that all of the elements are loaded, so we don't have to check for loading.
        mbCleared = False
        Me.flSongPanel.Visible = True
        setSongButtons(thisSong)
        Try
            With thisSong
                ' The key label shows only "minor" or "major", localized.
                If .SongKey.Minor Then
                    lblKey2.Text = getLangString("minor")
                Else
                    lblKey2.Text = getLangString("major")
                End If

                If Not frmNotes Is Nothing Then
                    If frmNotes.Created Then
                        If frmNotes.Visible Then frmNotes.Hide()
                    End If
                End If

                rtbHidden.Rtf = .SongFile

                If mbPlaylist = True Then
                    'playlist tab is selected
                    intCurDisplay = curPLSong.PLcurDisplay
                Else
                    intCurDisplay = curSong.curDisplay
                End If
                ' A song file with no visible text forces display 1. That choice is written back
                ' to the playlist song or the song, so later refreshes use it too.
                If rtbHidden.Text = "" Then
                    'default song file
                    intCurDisplay = 1
                    If mbPlaylist = True Then
                        curPLSong.PLcurDisplay = 1
                    Else
                        curSong.curDisplay = 1
                    End If
                End If
                Dim pArgs As New System.EventArgs

                ' mbFirst is lowered while the display buttons are set and raised afterwards, the
                ' same pattern used in DisplayImages and changePart.
                mbFirst = False
                Select Case intCurDisplay
                    Case 0
                        setButtonChords()
                    Case 1
                        setButtonMusic()
                    Case 2
                        setButtonBoth()

                End Select
                mbFirst = True
                DisplayImages(thisSong)
                rtbLyrics2.Clear()
                If .LyricsFile = "" Then
                    'if annotations aren't kept up to date then need to update with global setting of blue.
                    'This will also occur when the file is saved if annotsChanged is set
                    rtbLyrics2.Text = ""
                    ' When no lyrics RTF is stored but plain lyrics exist, they are inserted as
                    ' text and the resulting RTF is saved with UpdateLyrics. LyricsFile is updated
                    ' only when that call returns 1.
                    If .Lyrics <> "" Then
                        rtbLyrics2.SelectedText = .Lyrics
                        'this alters annots => until we reload the saved version
                        'it also causes the saved version to be saved without annots
                        'so annots will be lost !!!
                        If UpdateLyrics(.SongID, rtbLyrics2.Rtf) = 1 Then
                            .LyricsFile = rtbLyrics2.Rtf
                        End If
                    End If
                Else
                    Try
                        ' Setting Rtf throws on text that is not valid RTF, so the stored value is
                        ' shown as plain text instead.
                        rtbLyrics2.Rtf = .LyricsFile
                    Catch err As Exception
                        rtbLyrics2.Text = .LyricsFile
                    End Try
                End If

                Me.Panel5.Visible = True
                If Me.tcDisplayType.SelectedIndex = 2 Then
                    setTags(thisSong)
                Else
                    clearTags()
                End If

                If .SLinks.Count > 0 Then
                    displaySongLinks()
                    gbLinks.Visible = True
                Else
                    flLinks.Controls.Clear()
                    gbLinks.Visible = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, getLangMessage("Error"))
        End Try
        ' This check looks only at tab 2 and overrides the print state set by setSongButtons, so
        ' tab 1 can print here even with empty lyrics.
        If tcDisplayType.SelectedIndex = 2 Then
            MDIMain.enablePrintButtons(False)
        Else
            MDIMain.enablePrintButtons(True)
        End If
        If Not curSong Is Nothing Then
            setSongStatus(curSong)
        Else
            MDIMain.SetStatus()
        End If
        setMagnifier(MDIMain.tsbMagnify.Checked)
    End Sub
    Public Sub setSongStatus(ByVal thisSong As Song)
        strinfo = ""
        If thisSong.Author <> "" Then
            strinfo = ", " & getTagstring("Author") & ": " & thisSong.Author
        End If
        If thisSong.CopyInfo <> "" Then
            strinfo = strinfo & ", " & Replace(thisSong.CopyInfo, vbCrLf, ", ")
            strinfo = Replace(strinfo, vbLf, " ")
            ' Only one trailing character that is not a letter or digit is removed. For example,
            ' ", Words and music." ends as ", Words and music".
            strinfo = Regex.Replace(strinfo, "(?i)[^a-z0-9]$", "")
        End If
        strinfo = Replace(strinfo, "&", "&&")
        Dim intAvailWidth As Integer
        With MDIMain.StatusStrip
            .Items(0).Text = "Song: "
            ' The available width is the strip width minus the label width minus a 20-pixel
            ' margin. When that is 20 or less, no trimming is attempted.
            intAvailWidth = (.Size.Width - .Items(0).Size.Width) - 20
            .Items(1).Text = Replace(thisSong.CurrentTitle, "&", "&&") & strinfo
            If .Items(1).Visible = True And intAvailWidth > 20 Then
                If .Items(1).Size.Width > intAvailWidth Then
                    While .Items(1).Size.Width >= intAvailWidth
                        Try
                            .Items(1).Text = Mid(.Items(1).Text, 1, (.Items(1).Text.Length) - 2)
                        Catch
                            Exit While
                        End Try
                        If .Items(1).Text = "" Then Exit While
                    End While
                End If
            End If
        End With
    End Sub

#End Region
    ''' <summary>
    ''' When intCurDisplay isn't 1, the change-key and capo-key controls are reset from curSong's
    ''' key with mbloadAnnots and mbFirst lowered during the calls. In every mode, the image index
    ''' returns to the first image before the pages-per-screen choice and picture boxes are
    ''' refreshed.
    ''' </summary>
    Public Sub DisplayImages(ByVal thisSong As Song)
        If intCurDisplay <> 1 Then
            mbFirst = False
            mbloadAnnots = False
            setChgKey(curSong.SongKey)

            setCapoKey()
            mbloadAnnots = True
            mbFirst = True
        End If

        intImg = 1
        setcbopps(thisSong, intCurDisplay)
        setPictureBoxes()
        pnlDisplayImg.Visible = True

    End Sub
#Region "Line Printing"
    ''' <summary>
    ''' Switches the song to another part and reloads its images. The pages-per-screen value is
    ''' clamped to the new image count, the page-count combo is refilled, and the display restarts
    ''' at image 1. For example, a part with 3 images and ppsMusic 4 sets ppsMusic to 3 and
    ''' SelectedIndex to 2. Any exception stops the remaining steps without a message.
    ''' </summary>
    Private Sub changePart(ByVal tsong As Song, ByVal intpartID As Integer)
        Try
            With tsong
                .PartID = intpartID
                .Images = getSongPart(tsong, .PartID)
                If .Images.Count < .ppsMusic Then
                    .ppsMusic = .Images.Count
                End If
                mbFirst = False

                fillcbapps(Me.cbapps, .Images.Count)
                cbapps.SelectedIndex = .ppsMusic - 1
                mbFirst = True
                intImg = 1
                setPictureBoxes()

                ' The choice is saved per song and user only after the display has switched
                ' without an exception.
                dbConnections.saveUserSongPart(tsong.SongID, intpartID, CurrentUser.userID)
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Loads the images for the current part and fills the parts combo. Part names are listed and
    ''' the key group is shown only when there are at least two parts. The combo is widened to the
    ''' longest name plus 40 pixels. With a single part, the combo is bound to an empty list.
    ''' </summary>
    Private Sub setSongPart(ByVal tsong As Song)
        With tsong
            Try
                Dim partList As New List(Of String)
                .Images = getSongPart(tsong, .PartID)
                Dim maxlen As Integer = 0
                Dim maxStr As String = ""
                If .PMParts.Count > 1 Then
                    ' PMParts is indexed from 1 while partList is indexed from 0, so partList(i -
                    ' 1) is the name just added.
                    For i = 1 To .PMParts.Count
                        partList.Add(Trim(CType(.PMParts.Item(i), PMPart).PMPartName))
                        If partList(i - 1).Length > maxlen Then
                            maxlen = partList(i - 1).Length
                            maxStr = partList(i - 1)
                        End If
                    Next
                    gbMusicKey.Visible = True
                Else
                    gbMusicKey.Visible = False
                End If


                If maxlen > 0 And maxStr <> "" Then
                    Try
                        Dim size As Size = TextRenderer.MeasureText(maxStr, cbParts.Font)
                        Me.cbParts.Width = size.Width + 40
                    Catch ex As Exception
                    End Try
                End If
                Me.cbParts.DataSource = partList
                If .PMParts.Count > 1 Then
                    ' The current part is found in PMParts by its PartID as a string key.
                    Me.cbParts.Text = Trim(CType(.PMParts.Item(.PartID.ToString), PMPart).PMPartName)
                    ' The Static variable keeps the first measured drop-down height between calls.
                    ' The scrollbar allowance is then added to that stored height each time
                    ' instead of growing on every call.
                    Static intPartsHeight As Integer = 0
                    With cbParts.DropDownListView
                        If intPartsHeight = 0 Then intPartsHeight = .Height
                        ' The drop-down height is its first height plus the horizontal scrollbar
                        ' height and its top margin.
                        .Height = intPartsHeight + _
                            (cbParts.DropDownListView.HorizontalScroll.ScrollBar.Height + _
                            cbParts.DropDownListView.HorizontalScroll.ScrollBar.Margin.Top)
                    End With

                End If
            Catch ex As Exception

            End Try
        End With
    End Sub
    ''' <summary>
    ''' Binds the strings "1" to inttot, so list index i stands for i + 1 pages. For example, inttot
    ''' 3 gives "1", "2" and "3", and inttot 0 or less gives an empty list.
    ''' </summary>
    Private Sub fillcbapps(ByVal cbctl As Syncfusion.WinForms.ListView.SfComboBox, ByVal inttot As Integer)
        Dim numList As New List(Of String)
        For i As Integer = 1 To inttot
            numList.Add(i.ToString)
        Next
        cbctl.DataSource = numList
    End Sub
#End Region

End Class
