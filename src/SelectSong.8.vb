' Handles the song-selection form's actions for removing songs from libraries, removing song
' links, laying out the display panel, and opening, saving, deleting and importing playlists in
' the VistaDB database. Menu handlers check that the active tab's list has a selected item, then
' call a worker that changes the database and the form's shared state (curSong, mbSuccess,
' mbPlaylist, curPlaylist). resizeDisplay guards against re-entry and calls resizePanels, which
' places the GdViewer controls in pnlDisplayImg and passes chord-sheet layouts to
' ResizeChordSheet. Playlists move through PlaylistsBindingSource: OpendbPlaylist fills
' PlaylistDetails for the current row and rebuilds curPlaylist and lbPlaylist. Saving, deleting
' and importing each finish by refreshing or repositioning that binding source.
Partial Public Class SelectSong
    Inherits Form

    ''' <summary>
    ''' Checks that the active tab (0 titles, 1 search, 2 index) has a selection before asking
    ''' anything; any other tab index skips the check. The all-songs library, in any of its three
    ''' language forms, is refused with a message before the confirmation prompt.
    ''' </summary>
    Private Sub RemoveFromLibraryToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RemoveFromLibraryToolStripMenuItem.Click
        If curSong IsNot Nothing Then
            Dim iTab As Integer
            iTab = tcSongs.SelectedIndex
            'Try validate song selection
            Select Case iTab
                Case 0
                    ' Jumping to exitSub ends the handler silently when the current tab's list has
                    ' nothing selected.
                    If lbTitles.SelectedItem Is Nothing Then GoTo exitSub
                Case 1
                    If lbSearch.SelectedItem Is Nothing Then GoTo exitSub
                Case 2
                    If lbIndex.SelectedItem Is Nothing Then GoTo exitSub
            End Select
            Dim g = CurrentUser.currentLibrary
            If g = "All Songs" OrElse g = "Tous les chants" OrElse g = "Alle Songs" Then
                MessageBox.Show(LanguageStrings.getLangString("Cannot remove from All Songs"), "Cannot remove")
            Else
                Try
                    ' Only a Yes answer goes on to the database; the prompt names the song's
                    ' current title and the library it would leave.
                    If MessageBox.Show("Remove " & curSong.CurrentTitle & " from Library " & CurrentUser.currentLibrary & "?", "Confirm remove", MessageBoxButtons.YesNo, MessageBoxIcon.Question) =
                    Windows.Forms.DialogResult.Yes Then
                        RemoveSongFromLibrary()
                    End If
                Catch x As Exception
                    ' Catches failures raised outside RemoveSongFromLibrary's own handlers, such
                    ' as in building the prompt.
                    MessageBox.Show(x.Message, LanguageStrings.getLangLibMsg("Error removing song from library"))
                End Try

            End If
        End If
exitSub:
    End Sub
    ''' <summary>
    ''' Deletes the SongBook row that joins curSong to the current library, then stamps the song's
    ''' Maintdate. mbSuccess is set only when exactly one SongBook row was deleted; zero or several
    ''' rows leave it False and skip the Maintdate update.
    ''' </summary>
    Private Sub RemoveSongFromLibrary()
        ' Reset first, so a refused or failed removal takes the status-bar branch at the end.
        mbSuccess = False
        Dim g = CurrentUser.currentLibrary
        ' Checked again here so the method refuses the all-songs library regardless of its caller.
        If g = "All Songs" OrElse g = "Tous les chants" OrElse g = "Alle Songs" Then
            MessageBox.Show(LanguageStrings.getLangString("Cannot remove from All Songs"), "Cannot remove")
        Else
            ' The Using block disposes the connection whether the delete succeeds or throws.
            Using vistaDBConSong As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
                Try
                    vistaDBConSong.Open()
                    Dim VistaDBRemoveFromLibraryCmd As VistaDB.Provider.VistaDBCommand = vistaDBConSong.CreateCommand
                    Try
                        With VistaDBRemoveFromLibraryCmd
                            .CommandText = "Delete from SongBook where songID = @songID and BookName = @bookName"
                            ' The @songID parameter stays in the collection and is reused by the
                            ' Update statement below.
                            .Parameters.AddWithValue("@songID", curSong.SongID)
                            .Parameters.AddWithValue("@bookName", CurrentUser.currentLibrary)
                            ' ExecuteNonQuery returns the deleted row count. For example, a song
                            ' not in this library returns 0, so nothing else is written and
                            ' mbSuccess stays False.
                            If .ExecuteNonQuery = 1 Then
                                mbSuccess = True
                                .CommandText = "Update Songs set Maintdate = GETDATE() where songID = @songID"
                                .ExecuteNonQuery()
                            End If
                        End With
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, LanguageStrings.getLangLibMsg("Error removing song from library"))
                    End Try
                Catch ex2 As Exception
                    MessageBox.Show(ex2.Message, LanguageStrings.getLangLibMsg("Error removing song from library"))
                End Try

            End Using
        End If

        ' On success, curSong is dropped unless a playlist is active, and the lists and tab are
        ' rebuilt. Otherwise the status bar shows the song's status again, or the main window's
        ' status when there is no song.
        If mbSuccess = True Then
            If mbPlaylist = False Then
                curSong = Nothing
            End If
            RefreshData()
            CheckTab()
        Else
            If curSong IsNot Nothing Then
                setSongStatus(curSong)
            Else
                MDIMain.SetStatus()
            End If
        End If
        ' The cursor is reset on every path, including refusals and failures.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Calls RemoveSongLink only when the active tab's list has a selected item; any other tab
    ''' index does nothing.
    ''' </summary>
    Private Sub RemoveWebLinkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveWebLinkToolStripMenuItem.Click
        If curSong IsNot Nothing Then
            Select Case tcSongs.SelectedIndex
                Case 0
                    If lbTitles.SelectedItem IsNot Nothing Then RemoveSongLink()
                Case 1
                    If lbSearch.SelectedItem IsNot Nothing Then RemoveSongLink()
                Case 2
                    If lbIndex.SelectedItem IsNot Nothing Then RemoveSongLink()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Deletes one of the song's links from SongLinks. A song with more than one link has the user
    ''' pick it from a popup list of the link names at the mouse.
    ''' </summary>
    Private Sub RemoveSongLink()
        ' Index into SLinks. It stays 0 when the song has a single link, so that link is deleted
        ' without asking.
        Dim i As Integer = 0
        ' A song with no links has nothing to delete.
        If curSong.SLinks.Count = 0 Then Exit Sub
        If curSong.SLinks.Count > 1 Then
            Dim linkNames As New Collection
            For Each tLink As LinkIcon In curSong.SLinks
                linkNames.Add(tLink.LinkName)
            Next
            ' The popup lists the link names in the same order as SLinks and is drawn with the
            ' titles list's font size and the form's colours.
            Using pSel As New PopupContainer(linkNames, lbTitles.Font.Size, ForeColor, BackColor, -1, 300)
                pSel.Location = MousePosition
                ' Cancelling the popup leaves the database unchanged.
                If pSel.ShowDialog <> DialogResult.OK Then Exit Sub
                ' itemIndex is used directly as the SLinks index, so it depends on the popup
                ' keeping the order in which the names were added above.
                i = pSel.gSelItem.itemIndex
            End Using
        End If
        Try
            Using vistaDBConSong As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
                vistaDBConSong.Open()
                Dim VistaDBRemoveLinkCmd As VistaDB.Provider.VistaDBCommand = vistaDBConSong.CreateCommand
                VistaDBRemoveLinkCmd.CommandText = "Delete from SongLinks where LinkID = @linkID"
                ' Only the chosen link's row is deleted, by its LinkID.
                VistaDBRemoveLinkCmd.Parameters.AddWithValue("@linkID", curSong.SLinks(i).LinkID)
                VistaDBRemoveLinkCmd.ExecuteNonQuery()
            End Using
            ' The whole SLinks list on the song is set to Nothing, rather than the one entry being
            ' removed, before the links panel is redrawn.
            curSong.SLinks = Nothing
            displaySongLinks()
        Catch ex As Exception
            MessageBox.Show(ex.Message, LanguageStrings.getLangMessage("Error"))
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the display only when the form is shown and idle: not closed or closing, past its
    ''' first show, with no background work running and not already inside a resize. insideResize is
    ''' held for the whole call and cleared in Finally, so Resize events raised by resizePanels
    ''' itself are ignored.
    ''' </summary>
    Public Sub resizeDisplay()
        If m_closed = False AndAlso mbFirst = True AndAlso mbShown = True AndAlso mbclosing = False AndAlso
          mbShowFirst = False AndAlso mbBWProcessing = False AndAlso insideResize = False Then
            Try
                insideResize = True
                Dim gs As MDIMain
                gs = MDIMain
                ' A resize flagged on the main window is consumed here, and layout goes ahead.
                If gs.mbresized = True Then
                    gs.mbresized = False
                ElseIf Me.WindowState = FormWindowState.Maximized Then
                    Try
                        If gs.Width < gs.Height Then
                            If mbOrientationchanged = False Then
                                ' Exit Sub inside the Try still runs the Finally, so insideResize
                                ' is cleared on these early exits too.
                                Exit Sub
                            End If
                        Else
                            If mbOrientationchanged Then
                                Exit Sub
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                End If
                resizePanels()
            Catch x As Exception

            Finally
                insideResize = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Bound to tcDisplay.Resize. Resizes while minimised, or with the form under 200 pixels high,
    ''' are ignored.
    ''' </summary>
    Private Sub TabPage4_Resize(sender As Object, e As EventArgs) Handles tcDisplay.Resize
        If insideResize = True Then Exit Sub
        If Me.WindowState = FormWindowState.Minimized Or Me.Height < 200 Then
            Return
        Else
            resizeDisplay()
        End If
    End Sub
    ''' <summary>
    ''' Sizes pnlDisplayImg to fill Panel1 below flSongPanel. For image displays (intCurDisplay
    ''' above 0) it then walks the GdViewer controls in pnlDisplayImg, binds the first stCount of
    ''' them to wrappers in pcolImgCtls and places them side by side from the left.
    ''' </summary>
    Private Sub resizePanels()
        If m_closed = True OrElse mbShowFirst = True Then Exit Sub
        Dim imgNum As Integer
        Dim pgY As Integer
        Dim pgX As Integer
        Dim pbcount As Integer
        If pnlDisplayImg IsNot Nothing Then
            pbcount = 0
            If pnlDisplayImg.Visible Then
                pnlDisplayImg.Width = Panel1.Width
                flSongPanel.Width = Panel1.Width
                pnlDisplayImg.Top = flSongPanel.Height
                pnlDisplayImg.Height = Panel1.Height - flSongPanel.Height
                If intCurDisplay > 0 Then
                    pgX = 0
                    pgY = 0
                    pbcount = 0
                    Dim CurControl As Control
                    Dim curpb As GdPicture14.GdViewer
                    Dim stCount As Integer
                    ' Display 2 uses the song's ppsMusic viewer count; every other image display
                    ' uses imgToPage.
                    If intCurDisplay = 2 Then
                        stCount = curSong.ppsMusic
                    Else
                        stCount = imgToPage
                    End If
                    ' Song parts are loaded on demand before the image count is read.
                    If curSong.PMParts Is Nothing Then checkSongParts(curSong)
                    imgCount = curSong.Images.Count
                    pgY = 0
                    imgY = pgY
                    For Each CurControl In pnlDisplayImg.Controls
                        If TypeOf CurControl Is GdPicture14.GdViewer Then
                            curpb = CurControl
                            If pbcount < stCount Then
                                ' pcolImgCtls is indexed from 1, so viewer pbcount (counted from
                                ' 0) takes wrapper pbcount + 1.
                                pImageCtl = pcolImgCtls(pbcount + 1)
                                pImageCtl.mypb = curpb
                                ' Viewers whose image number intImg + pbcount is past imgCount are
                                ' cleared. For example, intImg 3, imgCount 4 and stCount 3 load
                                ' viewers 0 and 1 with images 3 and 4 and clear viewer 2.
                                If intImg + pbcount <= imgCount Then
                                    Try
                                        curpb.Location = New Point(pgX, pgY)
                                        pImageCtl.setWidthbyImage(CurrentUser.ViewerFit)
                                        ' Each viewer starts where the previous one ends, using
                                        ' the width setWidthbyImage gave it.
                                        pgX = pgX + curpb.Width
                                    Catch ex As Exception
                                        showInfoMessage(ex.Message, LanguageStrings.getLangMessage("Error loading picture"))
                                    End Try

                                Else
                                    pImageCtl.clearImage()
                                End If
                                pbcount = pbcount + 1
                            End If
                        End If
                    Next
                End If
                ' Every display other than 1, including 0, also gets the chord-sheet layout, which
                ' runs after this pass and may reposition the same viewers.
                If intCurDisplay <> 1 Then ResizeChordSheet()
            End If
        End If
        If curSong IsNot Nothing Then
            setSongStatus(curSong)
            ' The links box width is recalculated only while gbLinks is shown.
            If gbLinks.Visible = True Then ResizeFLPanel()
        End If
    End Sub
    ''' <summary>
    ''' When flLinks plus a 6-pixel margin ends before flSongPanel's right edge, the box shrinks to
    ''' fit and the scroll buttons are hidden. For example, Left 10, width 300 and right edge 400
    ''' give 316 &lt; 400, so the box width becomes 306. Otherwise the buttons are shown, flLinks
    ''' starts after the left button, and the box stretches to the right edge if both buttons plus
    ''' 38 pixels fit.
    ''' </summary>
    Private Sub ResizeFLPanel()
        Dim gBox As GroupBox
        gBox = gbLinks
        If flLinks.Width + gBox.Left + 6 < flSongPanel.Right Then
            gBox.Width = flLinks.Width + 6
            flLinks.Left = 0
            btnLeftScroll.Visible = False
            btnRightScroll.Visible = False
        Else
            btnLeftScroll.Visible = True
            btnRightScroll.Visible = True
            flLinks.Left = btnLeftScroll.Right
            If btnRightScroll.Width + btnLeftScroll.Width + gBox.Left + 38 < flSongPanel.Right Then
                gBox.Width = flSongPanel.Right - gBox.Left
            End If
        End If
        gBox = Nothing
    End Sub
    ''' <summary>
    ''' Works in up to four passes over the GdViewer controls: hide and position them, build the
    ''' TextToPictureBox renderer, draw each page (displays below 2 only), then show them all.
    ''' Hiding first keeps half-drawn pages out of view. In display 2 only the imgToPage-th viewer
    ''' gets chords, against the panel's right edge, and the others keep their places from
    ''' resizePanels.
    ''' </summary>
    Public Sub ResizeChordSheet()
        If curSong IsNot Nothing And pnlDisplayImg.Visible = True Then
            If intCurDisplay <> 1 Then
                Dim pgX As Integer
                Dim pgY As Integer
                Dim pbcount As Integer
                ' imgCount here is the song's page count, replacing the image count that
                ' resizePanels set.
                imgCount = curSong.Pages
                pbcount = 0
                pgX = 0
                pgY = 0
                Dim CurChordControl As Control
                For Each CurChordControl In pnlDisplayImg.Controls
                    If TypeOf CurChordControl Is GdPicture14.GdViewer Then
                        Dim curcrdpb As GdPicture14.GdViewer
                        curcrdpb = CurChordControl
                        curcrdpb.Visible = False
                        If pbcount < imgToPage Then
                            ' This pass picks the wrapper by the viewer's Tag, while the next pass
                            ' picks it by position (pbcount + 1).
                            pImageCtl = pcolImgCtls(curcrdpb.Tag)
                            pImageCtl.mypb = curcrdpb
                            If intCurDisplay < 2 Then
                                curcrdpb.Location = New Point(pgX, pgY)
                                pImageCtl.setWidthbyChords()
                                pgX = pgX + curcrdpb.Width
                                pbcount = pbcount + 1
                            Else
                                pbcount = pbcount + 1
                                If pbcount = imgToPage Then
                                    pImageCtl.setWidthbyChords()
                                    ' Right-aligns the chord viewer. For example, a 900-pixel
                                    ' panel and a 300-pixel viewer give x = 600.
                                    pgX = pnlDisplayImg.Width - curcrdpb.Width
                                    curcrdpb.Location = New Point(pgX, pgY)
                                End If
                            End If
                        End If
                    End If
                Next
                pbcount = 0
                For Each CurChordControl In pnlDisplayImg.Controls
                    If TypeOf CurChordControl Is GdPicture14.GdViewer Then
                        Dim curcrdpb As GdPicture14.GdViewer
                        curcrdpb = CurChordControl
                        If pbcount < imgToPage Then
                            pImageCtl = pcolImgCtls(pbcount + 1)
                            pImageCtl.mypb = curcrdpb
                            If intCurDisplay < 2 Then
                                curcrdpb.BorderStyle = BorderStyle.FixedSingle
                                ' For chord-only layouts, one renderer is built on the first
                                ' viewer and the loop stops there; the third pass then points it
                                ' at each viewer in turn.
                                tpb = New TextToPictureBox(curcrdpb, CurrentUser.userRTFColour.BackColour, CurrentUser.maxFsize,
                                    rtbSong, ff, curSong.ChordLines, CurrentUser.fstyle)
                                Exit For
                            Else
                                pbcount = pbcount + 1
                                If pbcount = imgToPage Then
                                    tpb = New TextToPictureBox(curcrdpb, CurrentUser.userRTFColour.BackColour, CurrentUser.maxFsize,
                                        rtbSong, ff, curSong.ChordLines, CurrentUser.fstyle)
                                    tpb.PictureBox = curcrdpb
                                    ' Drawing starts at imgY, which resizePanels sets to 0.
                                    tpb.Y = imgY
                                    tpb.DrawOnPicture(intImg, CurrentUser.userRTFColour.Textcol, CurrentUser.userRTFColour.ChordCol)
                                End If
                            End If

                        End If
                    End If
                Next
                If intCurDisplay < 2 Then
                    pbcount = 0
                    For Each CurChordControl In pnlDisplayImg.Controls
                        If TypeOf CurChordControl Is GdPicture14.GdViewer Then
                            Dim curcrdpb As GdPicture14.GdViewer
                            curcrdpb = CurChordControl
                            pImageCtl = pcolImgCtls(curcrdpb.Tag)
                            pImageCtl.mypb = curcrdpb
                            If pbcount < imgToPage Then
                                tpb.PictureBox = curcrdpb
                                ' Viewer pbcount draws page intImg + pbcount. For example, intImg
                                ' 2 and imgToPage 3 give pages 2, 3 and 4. Viewers beyond
                                ' imgToPage are rebound to wrappers by Tag but not drawn.
                                tpb.DrawOnPicture(intImg + pbcount, CurrentUser.userRTFColour.Textcol, CurrentUser.userRTFColour.ChordCol)
                            End If
                            pbcount = pbcount + 1
                        End If
                    Next
                End If

                ' Every viewer is made visible again, including any that were not drawn.
                For Each CurChordControl In pnlDisplayImg.Controls
                    If TypeOf CurChordControl Is GdPicture14.GdViewer Then
                        Dim curcrdpb As GdPicture14.GdViewer
                        curcrdpb = CurChordControl
                        curcrdpb.Visible = True
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub tsbOpenSelPL_Click(sender As Object, e As EventArgs) Handles tsbOpenSelPL.Click
        OpendbPlaylist()
    End Sub

    ''' <summary>
    ''' Loads the playlist at PlaylistsBindingSource's current row, first asking before it replaces
    ''' a non-empty open list. It fills PlaylistDetails for that PLID, then rebuilds curPlaylist and
    ''' lbPlaylist by turning each detail row into a PLSong through curRow and setCurSong. Rows
    ''' whose song has an empty songGUID are skipped, and an exception on one row is reported
    ''' without stopping the others.
    ''' </summary>
    Public Sub OpendbPlaylist()
        If lbPlaylist.Items.Count > 0 And curPlaylist IsNot Nothing Then
            If MsgBox(LanguageStrings.getLangPLMsg("Are you sure you want to open a new playlist?") & vbCrLf &
                      LanguageStrings.getLangPLMsg("This will clear the current list"), vbQuestion + vbYesNo,
            LanguageStrings.getLangLibMsg("Confirm open")) = MsgBoxResult.No Then
                Exit Sub
            End If

        End If
        Dim plid As Integer
        If VeldaRaDataSet.Playlists.Count = 0 Then Exit Sub
        ' Without any Playlists rows there is no current PLID to read, hence the check just above.
        plid = PlaylistsBindingSource.Current("PLID")
        Using dbConPower As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
            Try
                ' Constraints are turned off before Fill so that rows breaking the dataset's
                ' constraints can still load.
                VeldaRaDataSet.EnforceConstraints = False
                taPLDetails = New VeldaRaDataSetTableAdapters.PlaylistDetailsTableAdapter
                taPLDetails.Connection = dbConPower
                taPLDetails.Fill(VeldaRaDataSet.PlaylistDetails, plid)
            Catch ex As Exception
                gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK")
                ' A load failure exits before anything is cleared, so the open playlist stays as
                ' it was.
                Exit Sub
            End Try

            dbConPower.Close()
        End Using
        setPLGrid()
        ' A freshly loaded list counts as unchanged.
        mbChangePlaylist = False
        lbPlaylist.Items.Clear()
        curPlaylist = New Playlist
        curPlaylist.PlaylistName = PlaylistsBindingSource.Current("PLName")
        curPlaylist.PLID = plid
        ' DeletePl uses FromDB together with PLID to tell that the open list is the one being
        ' deleted.
        curPlaylist.FromDB = True
        lblPlaylist.Text = curPlaylist.PlaylistName
        Dim PLRow As DataRow
        For Each PLRow In VeldaRaDataSet.PlaylistDetails.Rows
            Try
                If PLRow IsNot Nothing Then
                    curRow = PLRow
                    ' curRow and mbPlaylist are set before setCurSong, which loads the row's song
                    ' into curSong.
                    mbPlaylist = True
                    Dim msg As String = ""
                    setCurSong(msg)
                    If curSong.songGUID <> "" Then
                        curPLSong = New PLSong
                        With curPLSong
                            .Eurokey = curSong.sLanguage
                            .Title = PLRow("Title")
                            .PLdefaultDisplay = PLRow("DefaultDisplay")
                            .PLcurDisplay = .PLdefaultDisplay
                            ' Chord line numbers are worked out once from the song's RTF and also
                            ' stored on the entry in curSongs keyed by the song ID as text.
                            If curSong.ChordLines Is Nothing Then
                                rtbHidden.Rtf = curSong.SongFile
                                getChordLines(rtbHidden, curSong)
                                Dim csong = CType(curSongs(CStr(curSong.SongID)), Song)
                                csong.ChordLines = curSong.ChordLines
                            End If
                            .PLFsize = PLRow("FSize")
                            .PLTransVal = PLRow("TransVal")
                            .PLCapoKey.TransposeKey = PLRow("CapoKey").ToString
                            .PLDisplayCapoChords = PLRow("DisplayCapo")
                            .PLNotes = PLRow("Notes").ToString
                            ' keyFlat comes from the playlist row, and the key at this point is
                            ' recorded as the original before any transposition.
                            curSong.SongKey.keyFlat = PLRow("keyFlat")
                            curSong.SongKey.OriginalKey = curSong.SongKey.CurrentKey
                            curSong.SongKey.originalkeyFlat = curSong.SongKey.keyFlat
                            If .PLTransVal <> 0 Then
                                If .PLTransVal = 0 Then
                                    With curSong.SongKey
                                        .CurrentKey = .enharmonicEquivalent(.CurrentKey)
                                        .chgFlat(.CurrentKey)
                                    End With
                                End If
                                ' With a stored transpose value, the song's RTF is copied into
                                ' rtbTrans and each chord line in ChordLines is replaced in place
                                ' by its transposed form. The result becomes the entry's display
                                ' text.
                                .PLDisplayText = curSong.SongFile
                                rtbTrans.Rtf = .PLDisplayText
                                ' The song's own TransValue is saved here and restored after the
                                ' loop; the keyFlat and transpose-key changes made here remain.
                                Dim ptransVal As Short = curSong.SongKey.TransValue
                                curSong.SongKey.keyFlat = PLRow("keyFlat")
                                curSong.SongKey.chgFlat(curSong.SongKey.CurrentKey)
                                curSong.SongKey.setTransposeKey(.PLTransVal)
                                curSong.SongKey.TransValue = .PLTransVal
                                Dim i As Integer
                                For i = 1 To curSong.ChordLines.Count
                                    With rtbTrans
                                        ' Each ChordLines item holds a line number as text; that
                                        ' whole line is selected and then replaced.
                                        .SelectionStart = .GetFirstCharIndexFromLine(CInt(curSong.ChordLines.Item(i).ToString))
                                        .SelectionLength = .Lines(CInt(curSong.ChordLines.Item(i).ToString)).Length
                                        Dim cLine As String = .SelectedText
                                        .SelectedText = TransposedChordLine(cLine, curSong.SongKey, curSong.sLanguage)
                                    End With

                                Next
                                .PLDisplayText = rtbTrans.Rtf
                                curSong.SongKey.TransValue = ptransVal
                                curSong.DisplayText = .PLDisplayText
                                ' The capo key starts from the transposed key here, and from the
                                ' untransposed key in the Else branch.
                                .PLCapoKey.CurrentKey = curSong.SongKey.TransposeKey
                            Else
                                .PLDisplayText = curSong.DisplayText
                                .PLCapoKey.CurrentKey = curSong.SongKey.CurrentKey
                            End If

                            ' Keeps Lyrics and LyricsFile in step. Plain lyrics with no RTF are
                            ' converted and written back, and the RTF is kept only when
                            ' UpdateLyrics returns 1. RTF with no plain text is flattened through
                            ' rtbLyrics2.
                            If curSong.LyricsFile = "" Then
                                If curSong.Lyrics <> "" Then
                                    rtbLyrics2.Text = ""
                                    rtbLyrics2.SelectedText = curSong.Lyrics
                                    If UpdateLyrics(curSong.SongID, rtbLyrics2.Rtf) = 1 Then
                                        curSong.LyricsFile = rtbLyrics2.Rtf
                                    End If
                                End If
                            Else
                                If curSong.Lyrics = "" Then
                                    rtbLyrics2.Rtf = curSong.LyricsFile
                                    curSong.Lyrics = rtbLyrics2.Text
                                End If
                            End If
                            .Details = curSong
                            setCapoDisplayText(curSong.DisplayText)
                        End With
                        ' The entry goes into the list model and the list box together, so their
                        ' indexes match.
                        curPlaylist.SongList.Add(curPLSong)
                        lbPlaylist.Items.Add(curPLSong.Title)
                    End If
                End If
            Catch ex As Exception
                gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK")
            End Try
        Next
        ' An empty result turns playlist mode off and disables printing; otherwise the first entry
        ' is selected.
        If lbPlaylist.Items.Count <= 0 Then
            mbPlaylist = False
            MDIMain.PrintPlaylistToolStripMenuItem.Enabled = False
        Else
            MDIMain.PrintPlaylistToolStripMenuItem.Enabled = True
            lbPlaylist.SelectedIndex = 0
        End If
        tcPL.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The saved-playlist buttons and context menu are enabled or disabled together, depending on
    ''' whether any Playlists rows exist.
    ''' </summary>
    Private Sub setPLGrid()
        If VeldaRaDataSet.Playlists.Count = 0 Then
            tsbOpenSelPL.Enabled = False
            tsbDeleteSelPL.Enabled = False
            tsbRenamePL.Enabled = False
            tsbPreviewPL.Enabled = False
            tsbRefreshPL.Enabled = False
            cmsSavedPL.Enabled = False
        Else
            tsbOpenSelPL.Enabled = True
            tsbDeleteSelPL.Enabled = True
            tsbRenamePL.Enabled = True
            tsbPreviewPL.Enabled = True
            tsbRefreshPL.Enabled = True
            cmsSavedPL.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Writes the open playlist with PLSave and shows its name. mbChangePlaylist is cleared even
    ''' when there is no playlist.
    ''' </summary>
    Private Sub saveDBPL()
        If curPlaylist IsNot Nothing Then
            curPlaylist.PLSave()
            lblPlaylist.Text = curPlaylist.PlaylistName
        End If
        mbChangePlaylist = False
        setPLGrid()
    End Sub

    Private Sub tsSavePLas_Click(sender As Object, e As EventArgs) Handles tsSavePLas.Click
        If curPlaylist IsNot Nothing Then CreatePLHeader()
    End Sub
    ''' <summary>
    ''' Asks for a name and keeps its first 30 characters; for example, a 35-character entry loses
    ''' its last 5. An empty or cancelled entry saves nothing. A new Playlists row is inserted, the
    ''' table refilled and the binding source moved to its first row, whose PLID becomes
    ''' curPlaylist's ID before saveDBPL writes the songs. This relies on the refilled table listing
    ''' the new playlist first.
    ''' </summary>
    Private Sub CreatePLHeader()
        If curPlaylist IsNot Nothing Then
            Dim sNewPlaylist As String = ""
            sNewPlaylist = InputBox(LanguageStrings.getLangPLMsg("Enter a name for this Playlist"),
                                LanguageStrings.getLangPLMsg("Name of Playlist"), "")
            sNewPlaylist = Mid(sNewPlaylist, 1, 30)
            If sNewPlaylist = "" Then
                showInfoMessage(LanguageStrings.getLangPLMsg("Playlist has not been saved"), LanguageStrings.getLangPLMsg("No name entered"))
            Else
                Try
                    PlaylistsTableAdapter.Insert(sNewPlaylist)
                    PlaylistsTableAdapter.Fill(VeldaRaDataSet.Playlists)
                    PlaylistsBindingSource.MoveFirst()
                    curPlaylist.PlaylistName = sNewPlaylist
                    curPlaylist.PLID = PlaylistsBindingSource.Current("PLID")
                    saveDBPL()
                Catch ex As Exception
                    gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK")
                End Try

            End If
        End If
    End Sub

    Private Sub tsbDeleteSelPL_Click(sender As Object, e As EventArgs) Handles tsbDeleteSelPL.Click
        DeletePl()
    End Sub
    ''' <summary>
    ''' Deletes the saved playlist at the binding source's current row after confirmation. blocalPL
    ''' is worked out before RemoveCurrent, while Current still points at the row being deleted.
    ''' </summary>
    Private Sub DeletePl()
        Dim blocalPL As Boolean = False
        Try
            If PlaylistsBindingSource.Count > 0 Then
                If MsgBox(LanguageStrings.getLangPLMsg("Are you sure you want to delete this Playlist?"),
                                        vbQuestion + vbYesNo, LanguageStrings.getLangMessage("Confirm delete")) = MsgBoxResult.Yes Then
                    If curPlaylist IsNot Nothing AndAlso curPlaylist.FromDB = True AndAlso
                    curPlaylist.PLID = PlaylistsBindingSource.Current("PLID") Then blocalPL = True
                    ' The row is removed from the binding source, the edit committed, and the
                    ' change pushed to the database with Update.
                    PlaylistsBindingSource.RemoveCurrent()
                    PlaylistsBindingSource.EndEdit()
                    PlaylistsTableAdapter.Update(VeldaRaDataSet.Playlists)
                    ' When the open playlist was the deleted one, it stays on screen as an unsaved
                    ' list: FromDB off, marked changed, label cleared.
                    If blocalPL = True Then
                        gMsgResult = showInfoMessage(LanguageStrings.getLangPLMsg("The playlist has been deleted from the data store - the songs are still displayed as the current playlist."), "Information")
                        curPlaylist.FromDB = False
                        mbChangePlaylist = True
                        lblPlaylist.Text = ""
                    End If
                End If
            End If

        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK")
        End Try
    End Sub

    ''' <summary>
    ''' Only .xml files are offered, and a cancelled dialog does nothing.
    ''' </summary>
    Private Sub tsImportPL_Click(sender As Object, e As EventArgs) Handles tsImportPL.Click
        'Playlist
        Dim dlg As New OpenFileDialog
        Dim pl As String = ""
        Try
            With dlg
                .Title = LanguageStrings.getLangPLMsg("Browse to Playlist")
                .Filter = "VeldaRa Playlist|*.xml"
                .RestoreDirectory = False
                If .ShowDialog() = DialogResult.OK Then
                    pl = .FileName
                    ImportPlaylist(pl)
                Else : pl = ""
                End If
            End With

        Catch ex As Exception

            gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK")
        End Try
    End Sub

    ''' <summary>
    ''' Imports in two steps through xmlIO. ImportXMLPlaylist reads the file and sets SaveValid, and
    ''' only then does ImportAllPlaylists write to the database, after which SaveValid is checked
    ''' again. A failure in the second step is reported as none of the playlist's songs being
    ''' present. On success the saved list is refreshed and its first row opened, which asks first
    ''' if a playlist is already open.
    ''' </summary>
    Public Sub ImportPlaylist(plFile As String)
        'using xmlIO.vb
        Try
            Dim i As New xmlIO
            i.ImportXMLPlaylist(plFile)
            If i.SaveValid Then
                i.ImportAllPlaylists()
                If i.SaveValid Then
                    refreshPlaylists()
                    ' Like CreatePLHeader, this relies on the first row after the refresh being
                    ' the imported playlist.
                    PlaylistsBindingSource.MoveFirst()
                    OpendbPlaylist()
                    lbPlaylist.Focus()
                Else
                    showInfoMessage("No songs in the playlist are in this VeldaRa" & vbCrLf &
                                "Import the songs first.",
                                "Playlist not imported")
                End If
            Else
                gMsgResult = ShowMessageBox(i.curError, LanguageStrings.getLangMessage("Cannot import"), "OK")
            End If
        Catch ex As Exception

            gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK")
        End Try
    End Sub


End Class
