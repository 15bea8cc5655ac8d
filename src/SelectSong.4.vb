' Drives the song-search lists and the working playlist on the song selection form. Each search
' method builds a SELECT from a text box or combo value, adds LibraryFilter() when it is not
' empty, and hands the text to performSearch. performSearch fills lbSearch or lbIndex from a
' read-only VistaDB connection. A change of selection then loads the song through getSearchSong,
' getIndexSong or DisplayPlaylistSong. The shared flag mbFirst is set to False around changes the
' code makes itself, so the list handlers skip them, and mbPlaylist records whether the shown song
' came from the playlist. Playlist edits keep curPlaylist.SongList and lbPlaylist.Items in the
' same order and set mbChangePlaylist so that save and print know the playlist has changed.
Imports VistaDB.Provider

Partial Public Class SelectSong
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs searchString and binds the first result table to searchListBox. Every query must
    ''' therefore return columns named SongID and Title, because those are the ValueMember and
    ''' DisplayMember names set below.
    ''' </summary>
    Private Sub performSearch(searchString As String, searchListBox As ListBox)
        mbPlaylist = False
        mbFirst = False
        ' lbPlaylist's handler only loads a song when mbFirst is True, so clearing the playlist
        ' selection here does not reload the playlist song while a search replaces it.
        lbPlaylist.ClearSelected()
        mbFirst = True
        ClearSongDetails()
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim ds As New DataSet()
            Dim ad As VistaDBDataAdapter
            ' Appending the open mode makes this connection read-only and non-exclusive, so
            ' searching does not lock the database against other connections.
            Using vDb As New VistaDBConnection(dbConnections.curConString & ";open mode=nonexclusivereadonly")
                vDb.Open()

                ad = New VistaDBDataAdapter(searchString, vDb)
                ad.Fill(ds)
                vDb.Close()
            End Using

            With searchListBox
                ' Assigning DataSource can raise SelectedIndexChanged. With mbFirst False,
                ' lbSearch_SelectedIndexChanged ignores that event, so no song loads while the
                ' list is being rebound.
                mbFirst = False
                .DataSource = ds.Tables.Item(0)
                .DisplayMember = "Title"
                .ValueMember = "SongID"
                mbFirst = True
            End With
            ' Lets pending window messages from the rebinding be handled before the item count is
            ' checked.
            Application.DoEvents()
            ' A single hit is selected and loaded at once through RefreshSearch or RefreshIndex,
            ' chosen by the control's name. For zero or several hits the selection is cleared with
            ' mbFirst off, so nothing is loaded until the user picks a row.
            If searchListBox.Items.Count = 1 Then
                Select Case searchListBox.Name
                    Case "lbSearch"
                        RefreshSearch()
                    Case "lbIndex"
                        RefreshIndex()
                End Select
            Else
                mbFirst = False
                searchListBox.ClearSelected()
                mbFirst = True
            End If

        Catch ex As Exception
            ' The error is shown and not rethrown, so the cursor reset after the Try still runs.
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Searches song and lyrics file text for tbText. mbOverride lets a short string through.
    ''' </summary>
    Private Sub SearchText(mbOverride As Boolean)
        Try
            ' A search needs at least 5 characters unless it is forced: "grace" searches, while
            ' "love" empties the list unless Enter forces it.
            If tbText.Text.Length > 4 Or mbOverride Then


                If LibraryFilter() = "" Then
                    ' Doubling each apostrophe keeps the typed text inside the SQL literal, so
                    ' "God's" becomes like '%God''s%'. Both columns are matched as substrings.
                    performSearch("Select Songs.SongID, Songs.DefaultTitle as Title from Songs" _
                                               & " where SongFile like '%" & Replace(tbText.Text, "'", "''") & "%' OR lyricsfile like '%" & Replace(tbText.Text, "'", "''") & "%' order by Title", lbSearch)
                Else
                    ' The parentheses around the two LIKE tests make the library filter apply to
                    ' both alternatives, not only the lyricsfile test.
                    performSearch("Select Songs.SongID, Songs.DefaultTitle as Title from Songs" _
                                            & " where (SongFile like '%" & Replace(tbText.Text, "'", "''") & "%' OR lyricsfile like '%" & Replace(tbText.Text, "'", "''") & "%') AND " & LibraryFilter() & " order by Title", lbSearch)

                End If
            Else
                ' Below the threshold, the old result list and song details are dropped and focus
                ' returns to the box so the user can keep typing.
                lbSearch.DataSource = Nothing
                ClearSongDetails()
                tbText.Focus()
            End If
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub searchCopyright(mbOverride As Boolean)
        Try
            If txtCopyright.Text.Length > 4 Or mbOverride Then


                If LibraryFilter() = "" Then
                    performSearch("Select SongID, DefaultTitle as Title from Songs" _
                                                                   & " where CopyrightInfo like '%" & Replace(txtCopyright.Text, "'", "''") & "%' order by title", lbSearch)
                Else
                    performSearch("Select SongID, DefaultTitle as Title from Songs" _
                                                                          & " where CopyrightInfo like '%" & Replace(txtCopyright.Text, "'", "''") & "%' AND " & LibraryFilter() & " order by title", lbSearch)

                End If
            Else
                lbSearch.DataSource = Nothing
                ClearSongDetails()
                txtCopyright.Focus()
            End If

        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
    End Sub

    Private Sub tbMelody_TextChanged(sender As Object, e As System.EventArgs) Handles tbMelody.TextChanged
        mbPlaylist = False

        ' Checking the radio button raises rbSearchMelody_CheckedChanged, and that handler runs
        ' SearchMelody itself, so the search is called directly only when the button is already
        ' checked.
        If Not rbSearchMelody.Checked Then
            rbSearchMelody.Checked = True
        Else
            SearchMelody(False)
        End If

    End Sub
    ''' <summary>
    ''' Decides per key whether tbMelody_KeyPress, which follows KeyDown, should discard the
    ''' character.
    ''' </summary>
    Private Sub tbMelody_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles tbMelody.KeyDown
        nonMelody = False

        Select Case e.KeyCode
            ' With 5 or more characters and results shown, Enter either adds the selected, loaded
            ' song and selects the text for the next entry, or selects and loads the first hit
            ' when no row is selected. With fewer characters, Enter forces the search.
            Case Keys.Enter
                If tbMelody.Text.Length > 4 Then
                    If lbSearch.Items.Count > 0 Then
                        If lbSearch.SelectedIndex >= 0 Then
                            If curSong IsNot Nothing Then
                                AddToPlaylist()
                                tbMelody.Select(0, tbMelody.Text.Length)
                            End If
                        Else
                            RefreshSearch()
                        End If
                    End If

                Else
                    SearchMelody(True)
                End If
                ' Stops Enter from reaching KeyPress and the text box.
                e.SuppressKeyPress = True
            ' Only these keys are let through as melody input or editing, so the box accepts the
            ' letters D, S and U plus Delete, Backspace and Tab. Every other key sets nonMelody
            ' and is swallowed in KeyPress.
            Case Keys.Delete, Keys.Back, Keys.Tab, Keys.D, Keys.S, Keys.U

            Case Else
                nonMelody = True

        End Select
    End Sub

    Private Sub tbMelody_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tbMelody.KeyPress
        If nonMelody Then
            e.Handled = True
        End If
    End Sub

    Private Sub SearchMelody(mbOverride As Boolean)
        Try
            If tbMelody.Text.Length > 4 Or mbOverride Then


                If LibraryFilter() = "" Then
                    performSearch("Select SongID, DefaultTitle as Title from Songs" _
                                               & " where Melody like '" & Replace(tbMelody.Text, "'", "''") & "%' order by title", lbSearch)
                Else
                    performSearch("Select SongID, DefaultTitle as Title from Songs" _
                                            & " where Melody like '" & Replace(tbMelody.Text, "'", "''") & "%' AND " & LibraryFilter() & " order by title", lbSearch)

                End If
            Else
                lbSearch.DataSource = Nothing
                ClearSongDetails()
                tbMelody.Focus()
            End If
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")

        End Try

    End Sub
    Private Sub cbTopic_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbTopic.SelectedIndexChanged
        ' mbclosing skips searches while the form closes. mbFirst skips changes the code makes to
        ' the combo itself. As with the melody box, checking the radio button triggers the search
        ' through its handler.
        If Not mbclosing Then
            If mbFirst Then
                mbPlaylist = False
                If Not rbSearchTopic.Checked Then
                    rbSearchTopic.Checked = True
                Else
                    SearchTopic()
                End If

            End If
        End If
    End Sub

    Private Sub cbAuthor_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbAuthor.SelectedIndexChanged
        If Not mbclosing Then
            If mbFirst Then
                mbPlaylist = False
                If Not rbSearchAuthor.Checked Then
                    rbSearchAuthor.Checked = True
                Else
                    SearchAuthor()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex to 0 raises SelectedIndexChanged, and that event loads the song. When
    ''' row 0 is already selected no event fires, so getSearchSong is called directly.
    ''' </summary>
    Private Sub RefreshSearch()
        If lbSearch.Items.Count > 0 Then
            If lbSearch.SelectedIndex <> 0 Then
                lbSearch.SelectedIndex = 0
            Else
                getSearchSong()
            End If
        Else
            Application.DoEvents()
            ClearSongDetails()
        End If

    End Sub
    ''' <summary>
    ''' Same approach as RefreshSearch for the index list, loading through getIndexSong.
    ''' </summary>
    Private Sub RefreshIndex()

        If lbIndex.Items.Count > 0 Then

            If lbIndex.SelectedIndex <> 0 Then
                lbIndex.SelectedIndex = 0
            Else
                getIndexSong()
            End If
        Else
            Application.DoEvents()
            ClearSongDetails()
        End If

    End Sub

    Private Sub SearchTopic()

        Try

            ' Runs only when a topic is chosen and the index tab (tab 2) is showing. Otherwise the
            ' index list is emptied.
            If cbTopic.SelectedIndex >= 0 And tcSongs.SelectedIndex = 2 Then
                If LibraryFilter() = "" Then
                    ' distinct collapses repeated SongID and title pairs produced by the join.
                    ' CInt throws if the selected value is not numeric, and the Catch reports it.
                    performSearch("Select distinct SongTitles.SongID, SongTitles.title from SongTitles" _
                    & " inner join topiclink on songTitles.songID = topiclink.songID and topiclink.topicid = " _
                    & CInt(cbTopic.SelectedValue.ToString) _
                    & " order by title", lbIndex)
                Else
                    '* we are linking to the songtitles view to get the filter lookup info
                    performSearch("Select distinct SongTitles.SongID, SongTitles.title from SongTitles" _
                     & " inner join topiclink on songTitles.songID = topiclink.songID and topiclink.topicid = " _
                     & CInt(cbTopic.SelectedValue.ToString) _
                     & " AND SongTitles." & LibraryFilter() & " order by title", lbIndex)
                End If
            Else
                lbIndex.DataSource = Nothing
                ClearSongDetails()
            End If
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
    End Sub
    ''' <summary>
    ''' Same as SearchTopic, but joins through AuthorLink on the chosen author.
    ''' </summary>
    Private Sub SearchAuthor()
        Try
            If cbAuthor.SelectedIndex >= 0 And tcSongs.SelectedIndex = 2 Then
                If LibraryFilter() = "" Then
                    performSearch("Select distinct SongTitles.SongID, SongTitles.title from SongTitles" _
                      & " inner join Authorlink on songTitles.songID = Authorlink.songID and AuthorLink.AuthorID = " _
                      & CInt(cbAuthor.SelectedValue.ToString) _
                      & " order by title", lbIndex)
                Else
                    '* we are linking to the songtitles view to get the filter lookup info
                    performSearch("Select distinct SongTitles.SongID, SongTitles.title from SongTitles" _
                                          & " inner join Authorlink on songTitles.songID = Authorlink.songID and AuthorLink.AuthorID = " _
                                          & CInt(cbAuthor.SelectedValue.ToString) _
                                          & " AND SongTitles." & LibraryFilter() & " order by title", lbIndex)
                End If
            Else
                lbIndex.DataSource = Nothing
                ClearSongDetails()

            End If
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles a click on a search row whose song is already shown from the playlist. No selection
    ''' change occurs, so no reload happens; the title is switched and the other lists are
    ''' deselected so the song counts as a search result.
    ''' </summary>
    Private Sub lbSearch_Click(sender As Object, e As System.EventArgs) Handles lbSearch.Click

        If mbPlaylist Then

            Try
                If curSong IsNot Nothing Then
                    ' SelectedValue is an Object, so this comparison is late-bound. Any failure,
                    ' such as no selection, is swallowed by the empty Catch.
                    If curSong.SongID = lbSearch.SelectedValue And Not gChgLib And Not mbCleared Then
                        mbFirst = False
                        curSong.CurrentTitle = lbSearch.Text
                        lbPlaylist.ClearSelected()
                        mbPlaylist = False
                        lbTitles.ClearSelected()
                        lbIndex.ClearSelected()
                        MDIMain.enableEditbuttons(True)
                        mbFirst = True
                    End If
                End If
            Catch ex As Exception

            End Try
            mbPlaylist = False
        End If

    End Sub

    Private Sub lbSearch_DoubleClick(sender As Object, e As System.EventArgs) Handles lbSearch.DoubleClick
        ' Lets pending messages, such as the click's selection change, be handled before the
        ' selected item is checked.
        Application.DoEvents()
        If lbSearch.SelectedItem IsNot Nothing Then
            AddToPlaylist()
        End If

    End Sub

    Private Sub lbSearch_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lbSearch.KeyDown
        Select Case e.KeyCode

            Case Keys.Enter
                e.Handled = True
                If lbSearch.SelectedIndex >= 0 Then
                    If curSong IsNot Nothing Then
                        AddToPlaylist()
                    End If
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Choosing another title of the song already loaded only changes its current title. A
    ''' different song, a library change or a cleared display hides the notes window and reloads.
    ''' </summary>
    Private Sub lbSearch_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lbSearch.SelectedIndexChanged
        If mbFirst And lbSearch.SelectedIndex >= 0 Then
            If curSong IsNot Nothing Then
                If curSong.SongID = lbSearch.SelectedValue And Not gChgLib And Not mbCleared Then
                    curSong.CurrentTitle = lbSearch.Text
                Else
                    HideNotesWindow()
                    getSearchSong()
                End If
            Else
                HideNotesWindow()
                getSearchSong()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Loads the selected search row into the detail view. Items are DataRowViews because
    ''' DataSource is a DataTable.
    ''' </summary>
    Public Sub getSearchSong()
        ' checkcurDisplay runs only when the previous song did not come from the playlist, full
        ' screen is not loaded, and a row is selected.
        If Not mbPlaylist And Not fScreenLoaded And lbSearch.SelectedIndex >= 0 Then
            checkcurDisplay()
        End If
        mbPlaylist = False


        lbPlaylist.ClearSelected()

        If lbSearch.SelectedIndex >= 0 Then
            Dim tmpRow As DataRow = DirectCast(lbSearch.Items(lbSearch.SelectedIndex), DataRowView).Row
            curRow = tmpRow
            setSong()

            ' intSearch records the selected row, and -1 means none.
            intSearch = lbSearch.SelectedIndex

        Else
            intSearch = -1
            ClearSongDetails()


            ' With no row selected, focus goes to the input box of the first checked search mode.
            Select Case True
                Case rbSearchTitle.Checked
                    tbSearchTitle.Focus()
                Case rbCopy.Checked
                    txtCopyright.Focus()
                Case rbSearchText.Checked
                    tbText.Focus()
                Case rbSearchMelody.Checked
                    tbMelody.Focus()
            End Select
        End If
        ' The context menu works on search rows, so it is disabled while the list is empty.
        If lbSearch.Items.Count = 0 Then
            ContextMenuStrip1.Enabled = False
        Else
            ContextMenuStrip1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for unchecking as well, so the Checked test runs the search only for
    ''' the newly checked button. The tab test limits it to the search tab (1); the index-tab
    ''' buttons below use tab 2.
    ''' </summary>
    Private Sub rbSearchTitle_CheckedChanged(sender As Object, e As System.EventArgs) Handles rbSearchTitle.CheckedChanged

        If rbSearchTitle.Checked And tcSongs.SelectedIndex = 1 Then
            SearchTitle(False)
        End If

    End Sub

    Private Sub rbSearchText_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbSearchText.CheckedChanged
        If rbSearchText.Checked And tcSongs.SelectedIndex = 1 Then
            SearchText(False)
        End If

    End Sub

    Private Sub rbSearchMelody_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbSearchMelody.CheckedChanged
        If rbSearchMelody.Checked And tcSongs.SelectedIndex = 1 Then
            SearchMelody(False)
        End If

    End Sub

    Private Sub rbSearchTopic_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbSearchTopic.CheckedChanged

        If rbSearchTopic.Checked And tcSongs.SelectedIndex = 2 Then
            SearchTopic()

        End If
    End Sub

    Private Sub rbSearchAuthor_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbSearchAuthor.CheckedChanged
        If rbSearchAuthor.Checked And tcSongs.SelectedIndex = 2 Then
            SearchAuthor()

        End If
    End Sub
    Private Sub rbBible_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbBible.CheckedChanged

        ' Unlike the other index buttons, this one also waits for mbFirst.
        If rbBible.Checked And tcSongs.SelectedIndex = 2 And mbFirst Then

            searchBiblenew()

        End If
    End Sub

    ''' <summary>
    ''' Runs again the search for the visible tab's checked mode. On tab 1 a search is forced only
    ''' when its box has 5 or more characters.
    ''' </summary>
    Public Sub CheckTab()
        If tcSongs.SelectedIndex = 1 Then
            Select Case True
                Case rbSearchText.Checked
                    SearchText(False)
                Case rbSearchTitle.Checked
                    SearchTitle(False)
                Case rbSearchMelody.Checked
                    SearchMelody(False)
                Case rbCopy.Checked
                    searchCopyright(False)

            End Select
        ElseIf tcSongs.SelectedIndex = 2 Then
            Select Case True
                Case rbSearchAuthor.Checked

                    SearchAuthor()
                Case rbSearchTopic.Checked
                    SearchTopic()
                Case rbBible.Checked
                    searchBiblenew()
            End Select
        End If
    End Sub

    Public Sub refreshPlaylists()
        ' mbFirst stays False while the adapter refills the playlists table, so selection handlers
        ' ignore the rebinding. It is restored after the Using block, even when the fill fails.
        mbFirst = False
        Using vDb As New VistaDBConnection(dbConnections.curConString)

            Try
                ' With constraints off, a fill that breaks the typed dataset's constraints does
                ' not throw.
                Me.VeldaRaDataSet.EnforceConstraints = False
                ' The adapter is pointed at a connection built from the current connection string
                ' before filling.
                Me.PlaylistsTableAdapter.Connection = vDb
                Me.PlaylistsTableAdapter.Fill(Me.VeldaRaDataSet.Playlists)
                setPLGrid()
                If curPlaylist IsNot Nothing Then
                    PlaylistsBindingSource.Find("PLID", curPlaylist.PLID)
                End If

                dgSavedPL.Columns("PLIDDataGridViewTextBoxColumn").Visible = False


            Catch ex As Exception
                gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
            End Try
            vDb.Close()
        End Using
        mbFirst = True
    End Sub


    Private Sub lbPlaylist_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lbPlaylist.SelectedIndexChanged
        ' mbPlaylist is set even when mbFirst suppresses the rest, so later search handlers know
        ' the last selection came from the playlist.
        mbPlaylist = True
        If mbFirst Then
            HideNotesWindow()
            DisplayPlaylistSong()
            ' The other lists are cleared with mbFirst off so their handlers do not load their
            ' songs over the playlist song.
            mbFirst = False
            lbTitles.ClearSelected()
            lbSearch.ClearSelected()
            lbIndex.ClearSelected()
            mbFirst = True

        End If

    End Sub

    Private Sub MoveUpToolStripMenuIitem_Click(sender As Object, e As System.EventArgs) Handles MoveUpToolStripMenuIitem.Click
        MovePLUp()

    End Sub

    ''' <summary>
    ''' Swaps the selected song with the one above it. Example: with A, B, C and B selected (row 1),
    ''' A is copied into a new PLSong, slot 0 gets curPLSong (B), slot 1 gets the copy of A, and
    ''' selecting row 0 shows B again. curPLSong must be the song at the selected row, which
    ''' DisplayPlaylistSong ensures.
    ''' </summary>
    Private Sub MovePLUp()
        If lbPlaylist.SelectedIndex > 0 Then
            Try
                Dim intRow As Integer = lbPlaylist.SelectedIndex
                Dim tmpPLsong As New PLSong
                tmpPLsong = curPlaylist.SongList.Item(intRow - 1)

                Dim PLsongUp As New PLSong
                With PLsongUp
                    .Eurokey = tmpPLsong.Details.sLanguage
                    .Details = tmpPLsong.Details
                    .PLFsize = tmpPLsong.PLFsize
                    .PLDisplayText = tmpPLsong.PLDisplayText
                    .PLTransVal = tmpPLsong.PLTransVal
                    .PLNotes = tmpPLsong.PLNotes
                    .Title = tmpPLsong.Title

                    .PLdefaultDisplay = tmpPLsong.PLdefaultDisplay
                    .PLcurDisplay = tmpPLsong.PLcurDisplay
                    ' The capo key values are copied one field at a time onto the new PLSong's own
                    ' PLCapoKey.
                    .PLCapoKey.CurrentKey = tmpPLsong.PLCapoKey.CurrentKey
                    .PLCapoKey.TransposeKey = tmpPLsong.PLCapoKey.TransposeKey
                    .PLCapoKey.setflat(.PLCapoKey.TransposeKey)
                    .PLCapoKey.chgFlat(.PLCapoKey.TransposeKey)
                    .PLDisplayCapoChords = tmpPLsong.PLDisplayCapoChords
                    .PLCapoDisplayText = tmpPLsong.PLCapoDisplayText

                End With


                curPlaylist.SongList.Item(intRow - 1) = Me.curPLSong
                lbPlaylist.Items.Item(intRow - 1) = Me.curPLSong.Title
                curPlaylist.SongList.Item(intRow) = PLsongUp
                ' Replacing the text of the selected row can raise a selection change. mbFirst off
                ' stops DisplayPlaylistSong from running before SetSelected moves the selection.
                mbFirst = False
                lbPlaylist.Items.Item(intRow) = PLsongUp.Title
                mbFirst = True
                lbPlaylist.SetSelected(intRow - 1, True)

                mbChangePlaylist = True

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, getLangMessage("Error"))
            End Try

        End If
    End Sub

    Private Sub MoveDownToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles MoveDownToolStripMenuItem.Click
        MovePlaylistDown()

    End Sub


    Private Sub MovePlaylistDown()

        If lbPlaylist.SelectedIndex >= 0 Then
            Dim intRow As Integer = lbPlaylist.SelectedIndex


            ' The last row cannot move down.
            If intRow < lbPlaylist.Items.Count - 1 Then
                Try

                    ' After MovePLDown, the text at intRow is refreshed from SongList with mbFirst
                    ' off, and the selection follows the song to intRow + 1. Failures are ignored.
                    MovePLDown(lbPlaylist, curPLSong)
                    mbFirst = False
                    lbPlaylist.Items.Item(intRow) = curPlaylist.SongList.Item(intRow).Title
                    mbFirst = True
                    lbPlaylist.SetSelected(intRow + 1, True)
                    mbChangePlaylist = True
                Catch ex As Exception

                End Try
            End If

        End If


    End Sub


    ''' <summary>
    ''' List index and SongList index must match, since the selected index is used directly as the
    ''' SongList position.
    ''' </summary>
    Public Sub DisplayPlaylistSong()

        If lbPlaylist.SelectedIndex >= 0 Then
            curPLSong = curPlaylist.SongList.Item(lbPlaylist.SelectedIndex)
            curPlaylist.PLIndex = lbPlaylist.SelectedIndex
            curSong = curPLSong.Details
            DisplaySong(curPLSong.Details)

        Else
            ClearSongDetails()
            ' With nothing selected there is nothing to print, so the print buttons are disabled.
            MDIMain.enablePrintButtons(False)

        End If


    End Sub
    Private Sub tsbFScreen_Click(sender As Object, e As System.EventArgs) Handles tsbFScreen.Click

        If lbPlaylist.Items.Count <> 0 Then
            ' Ensures full screen has a song by selecting the first row, which raises
            ' DisplayPlaylistSong.
            If lbPlaylist.SelectedIndex < 0 Then
                lbPlaylist.SelectedIndex = 0
            End If
            DisplayFullScreen(False)

        End If

    End Sub

    Private Sub ClearPlaylist()
        If lbPlaylist.Items.Count > 0 Then

            If MsgBox(getLangPLMsg("Are you sure you want to clear the current Playlist?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, getLangPLMsg("Confirm clear playlist")) = vbYes Then
                ' Details are cleared only if the shown song came from the playlist. A search
                ' result on screen stays.
                If mbPlaylist Then
                    ClearSongDetails()
                End If
                curPlaylist = New Playlist
                lblPlaylist.Text = getLangString("New playlist")
                lbPlaylist.Items.Clear()
                ' A new playlist is marked as not from the database, so the next save creates a
                ' header first.
                curPlaylist.FromDB = False
            End If

        End If
    End Sub
    Private Sub tsClearPlaylist_Click(sender As System.Object, e As System.EventArgs) Handles tsNewPL.Click
        ClearPlaylist()
    End Sub


    Private Sub RemoveFromPlaylistToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles RemoveFromPlaylistToolStripMenuItem.Click
        RemovefromPlaylist()

    End Sub
    ''' <summary>
    ''' Removes the selected song from both SongList and the list box. Selection moves to the row
    ''' above, or stays at 0: removing row 2 of 4 selects row 1, removing row 0 selects the new row
    ''' 0. An emptied list clears the details.
    ''' </summary>
    Private Sub RemovefromPlaylist()
        If lbPlaylist.SelectedItem IsNot Nothing Then
            Dim indexStart As Integer = lbPlaylist.SelectedIndex
            curPlaylist.SongList.Remove(indexStart)

            lbPlaylist.Items.RemoveAt(indexStart)
            mbChangePlaylist = True
            If lbPlaylist.Items.Count > 0 Then
                If indexStart > 0 Then
                    indexStart = indexStart - 1

                End If
                lbPlaylist.SelectedIndex = indexStart
            Else
                ClearSongDetails()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing for an empty playlist. A stored playlist is saved with saveDBPL; a new one goes
    ''' through CreatePLHeader first.
    ''' </summary>
    Public Sub SavePlaylist()
        If lbPlaylist.Items.Count = 0 Then

        Else
            If curPlaylist IsNot Nothing Then
                If curPlaylist.FromDB Then

                    saveDBPL()

                Else
                    CreatePLHeader()
                End If
            End If
        End If
    End Sub

    Private Sub PrintPlaylistToolStripMenuItem_Click(sender As Object, e As System.EventArgs)
        If lbPlaylist.Items.Count > 0 Then
            MDIMain.PrintPlaylist()
        Else
            MsgBox("There are no songs on the playlist to print!", MsgBoxStyle.Exclamation, "No songs")
        End If
    End Sub

    Private Sub mnuSongsheet_Click(sender As Object, e As System.EventArgs)
        PrintSongsheet("PLSongSheet")
    End Sub

    ''' <summary>
    ''' The songsheet needs a stored playlist. An unsaved one is saved first, and a stored one is
    ''' saved again if it changed. If saving leaves it without a database record or name, nothing is
    ''' printed.
    ''' </summary>
    Private Sub PrintSongsheet(strrpt As String)
        If lbPlaylist.Items.Count = 0 Then
            MsgBox("The playlist is empty!", MsgBoxStyle.Exclamation, "Cannot print songsheet")
            Exit Sub
        End If


        If Not curPlaylist.FromDB Then
            MsgBox("The playlist will be saved before the songsheet can be printed", MsgBoxStyle.OkOnly, "Save playlist")
            savePL()
        ElseIf mbChangePlaylist Then

            savePL()
        End If


        If curPlaylist.FromDB And curPlaylist.PlaylistName <> "" Then
            ' The song list is passed to AddToLyricsStats before the report opens.
            AddToLyricsStats(curPlaylist.SongList)
            Try
                Dim frmTmp As New RptSongsheet

                frmTmp.PL = curPlaylist

                frmTmp.ShowDialog()
            Catch ex As Exception
                gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
            End Try

        End If
    End Sub
    Private Sub mnuChordSheet_Click(sender As Object, e As System.EventArgs) Handles tsPrintChordsheet.Click
        printChordsheets()
    End Sub

    Private Sub tsDelete_Click(sender As System.Object, e As System.EventArgs) Handles tsDelete.Click
        RemovefromPlaylist()
    End Sub

    Private Sub tsUp_Click(sender As System.Object, e As System.EventArgs) Handles tsUp.Click
        MovePLUp()
    End Sub

    Private Sub tsDown_Click(sender As System.Object, e As System.EventArgs) Handles tsDown.Click
        MovePlaylistDown()
    End Sub

    Private Sub mnuprintplaylist_Click(sender As System.Object, e As System.EventArgs) Handles tsPrintPL.Click
        If lbPlaylist.Items.Count > 0 Then
            MDIMain.PrintPlaylist()
        Else
            MsgBox("There are no songs on the playlist to print!", MsgBoxStyle.Exclamation, "No songs")
        End If
    End Sub

    ''' <summary>
    ''' Unlike SavePlaylist, this chooses the path by whether the playlist has a name, not by
    ''' FromDB, and warns when the list is empty.
    ''' </summary>
    Private Sub savePL()
        If lbPlaylist.Items.Count = 0 Then
            MsgBox("The playlist is empty!")
        Else
            If curPlaylist IsNot Nothing Then
                If curPlaylist.PlaylistName = "" Then
                    CreatePLHeader()

                Else
                    saveDBPL()
                End If
            End If
        End If
    End Sub
    Private Sub tsSave_Click(sender As System.Object, e As System.EventArgs) Handles tsSave.Click

        If lbPlaylist.Items.Count = 0 Then
            MsgBox("The playlist is empty!")
        Else
            If curPlaylist IsNot Nothing Then
                If curPlaylist.FromDB Then

                    saveDBPL()

                Else
                    CreatePLHeader()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the playlist titles as text, one per line joined by CRLF with no trailing line break.
    ''' Clipboard errors are ignored.
    ''' </summary>
    Private Sub tsCopy_Click(sender As System.Object, e As System.EventArgs) Handles tsCopy.Click
        If lbPlaylist.Items.Count = 0 Then
            MsgBox("The playlist is empty!")
        Else
            If curPlaylist IsNot Nothing Then
                Dim clipVal As String = ""
                Try
                    Clipboard.Clear()
                    clipVal = lbPlaylist.Items(0).ToString
                    For j As Integer = 1 To lbPlaylist.Items.Count - 1
                        clipVal &= vbCrLf & lbPlaylist.Items(j).ToString
                    Next
                    Clipboard.SetText(clipVal)
                Catch
                End Try

            End If
        End If

    End Sub
End Class
