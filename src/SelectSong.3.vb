' Loads song titles and first lines from the VistaDB database into two datasets and lets the user
' pick songs from them on the Titles, Search and Index tabs. On load, RefreshData queries the
' current library and setListSource binds the chosen dataset to lbTitles; getTitleSong then takes
' the row at the selected index from that dataset and passes it to setSong. The flag mbFirst is
' shared by most handlers: code sets it to False before changing a selection, text or binding from
' code, so that the change handlers skip their reload work, and sets it back to True afterwards.
' mbPlaylist marks that the shown song came from the playlist, and intSel, intSearch and intIndex
' remember each tab's last position so it can be restored when the tab is shown again. The global
' AutoComplete flag decides whether a text change in the titles box runs type-ahead completion.
Imports GdPicture
Imports System.IO
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Tools
Imports JalriLin.GlobalVar
Imports Syncfusion.Drawing
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports Syncfusion.Licensing
Imports VistaDB
Imports VistaDB.Provider
Imports System.Resources
Imports JalriLin.songDetails
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Grouping
Imports Syncfusion.WinForms.ListView
Imports Syncfusion.WinForms.ListView.Enums
Imports Syncfusion.WinForms.Input.Enums
Imports Syncfusion.WinForms.ListView.Events

Partial Public Class SelectSong
    Inherits Form

    ''' <summary>
    ''' Load resets the form's flags, builds the hidden print controls, loads and binds the lists,
    ''' and then either warns that the list is empty or selects and shows the first title. The order
    ''' matters: the datasets must exist before setListSource binds them, and they must be bound
    ''' before an index can be selected.
    ''' </summary>
    Private Sub SelectSong_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mbAddToPlaylist = False
        gSelectSongLoaded = True 'used in Mai > refrehsLists() errors when exiting
        mbOrientationchanged = False
        ' Portrait is taken to mean the main window is narrower than it is tall and more than 370
        ' high; only then are the controls reshaped, and the OnShown code is told through
        ' mbOrientationchanged.
        If MDIMain.Width < MDIMain.Height And MDIMain.Height > 370 Then 'n.b can result in the screen being resized & the event firing before the form has displayed!
            mbOrientationchanged = True ' used onshown
            reshapeCtls()
            MDIMain.mbresized = False
        End If
        Try 'locate here so as not to  interfere with design view
            cbTopic.Font = New Font(FontFamily.GenericSansSerif, 10)
            cbAuthor.Font = New Font(FontFamily.GenericSansSerif, 10)
            mccbBible.Font = New Font(FontFamily.GenericSansSerif, 10)
            cbapps.Font = New Font(FontFamily.GenericSansSerif, 10)
            cbachgKey.Font = New Font(FontFamily.GenericSansSerif, 10)
            cbaCapoKey.Font = New Font(FontFamily.GenericSansSerif, 10)
            cbParts.Font = New Font(FontFamily.GenericSansSerif, 10)
            cbParts.DropDownListView.AutoFitMode = AutoFitMode.Height
            cbParts.MaxDropDownItems = 10

        Catch ex As Exception
        End Try
        ' Only hiding is done here; when the user does use the Bible the controls keep their
        ' designer visibility until the Index tab calls biblecontrolsvisible again.
        If Not CurrentUser.UseBible Then biblecontrolsvisible(CurrentUser.UseBible)
        mbchg = False
        mbShown = False
        mbFirst = False
        mbclosing = False
        If UsingLargeFont(Me) Then
            rbCopy.Text = "© info"
        Else
            rbCopy.Text = "Copyright"
        End If
        checkpicfolder()

        ' Four hidden RichTextBoxPrintCtrl instances are created with wrapping off and a 5000 x
        ' 2000 size, so each text line stays a single line no matter how long it is.
        rtbHidden = New RichTextBoxPrintCtrl
        rtbHidden.Visible = False
        rtbTrans = New RichTextBoxPrintCtrl
        rtbCapo = New RichTextBoxPrintCtrl
        rtbSong = New RichTextBoxPrintCtrl
        With rtbCapo
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With
        With rtbTrans
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With
        With rtbSong
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With

        With rtbHidden
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With

        ' mbFirst was set to False above, so RadioButton1_CheckedChanged does not call
        ' setListSource here; RefreshData does the binding once the data is loaded.
        RadioButton1.Checked = True

        RefreshData()

        refreshPlaylists()

        mbFirst = True
        ' The wording of the empty-list warning depends on the library: the three names treated as
        ' "all songs" get a message about adding songs, and any other library gets advice to
        ' choose a different library or add songs to it.
        If lbTitles.Items.Count = 0 Then
            Select Case CurrentUser.currentLibrary
                Case "All Songs", "Tous les chants", "Alle Songs"
                    MsgBox("There are no songs in the system - go to File > New Song or click the New Song button to add your own songs", MsgBoxStyle.Information, "No songs")
                Case Else
                    MsgBox("There are no songs in this Library - " & CurrentUser.currentLibrary & vbCrLf &
              "Choose a different Library" & vbCrLf & "OR" & vbCrLf &
              "Add songs to this Library:" & vbCrLf &
              "Go to 'Libraries' or click the New Song button to add your own songs", vbInformation, "No songs in library")
            End Select
        Else
            ' select from the titles list box as this has the first selection made

            mbFirst = False 'avoid trying to setItemSelected before printcontrol is initiated
            ' With mbFirst False, lbTitles_SelectedIndexChanged skips its load branch, so the song
            ' is loaded just once, by the explicit getTitleSong call two lines below.
            lbTitles.SelectedIndex = 0
            mbFirst = True
            mbShowFirst = True 'hide the ShowFirst Parts list when opening a song - set in chbShowFirst _CheckedChanged event
            getTitleSong()
        End If

        m_ControlsCollection = New ControlsCollection(Me)
        lblPlaylist.Text = LanguageStrings.getLangString("New Playlist")
        mbChangePlaylist = False

        rtbSong.BackColor = CurrentUser.userRTFColour.BackColour
        tbTitles.Focus()
        ' Link clicks in rtbOther are routed to rtbLink_Clicked; this is wired in code and not
        ' with a Handles clause.
        AddHandler rtbOther.LinkClicked, AddressOf rtbLink_Clicked
        Me.WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' The tab index picks the list: 0 is Titles, 1 is Search and 2 is Index. Each case either
    ''' restores that tab's remembered selection or reloads its current song, so the details pane
    ''' follows the tab being shown.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcSongs.SelectedIndexChanged
        Select Case tcSongs.SelectedIndex
            Case 0 ' Titles
                mbPlaylist = False
                If lbTitles.Items.Count = 0 Then
                    ClearSongDetails()
                    tbTitles.Text = ""
                ElseIf lbTitles.SelectedIndex < 0 And intSel >= 0 Then
                    lbTitles.SelectedIndex = intSel
                Else
                    getTitleSong()
                    tbTitles.Focus()
                End If

            Case 1 ' Search
                ' When the song came from the playlist and there are no search results yet, the
                ' tab is left alone so the playlist song stays on screen.
                If mbPlaylist And lbSearch.Items.Count = 0 Then
                    ' do nothing
                Else
                    mbPlaylist = False
                    ' The remembered search position is used only while it still fits the list;
                    ' for example, intSearch = 5 with 3 results is skipped. mbFirst is cleared
                    ' around the assignment so that getSearchSong loads the song once.
                    If lbSearch.SelectedIndex < 0 And intSearch >= 0 And lbSearch.Items.Count > intSearch Then
                        mbFirst = False
                        lbSearch.SelectedIndex = intSearch
                        mbFirst = True
                    End If
                    getSearchSong()
                End If

            Case 2 ' Index
                Cursor = Cursors.WaitCursor
                If CurrentUser.UseBible Then
                    biblecontrolsvisible(True)
                Else
                    biblecontrolsvisible(False)
                End If
                ' Topics, authors and Bible references are loaded only on the first visit to the
                ' Index tab; gIndexViewed then stops later visits from querying again.
                If Not gIndexViewed Then
                    Try
                        ' The connection is opened read-only in non-exclusive mode, and
                        ' constraints are switched off before the table adapters fill the typed
                        ' dataset.
                        Using connection As VistaDBConnection = New VistaDBConnection(dbConnections.curConString & ";open mode=nonexclusivereadonly")
                            VeldaRaDataSet.EnforceConstraints = False
                            Me.TopicsTableAdapter.Connection = connection
                            Me.TopicsTableAdapter.Fill(Me.VeldaRaDataSet.Topics)

                            Me.AllAuthorsTableAdapter.Connection = connection
                            Me.AllAuthorsTableAdapter.Fill(Me.VeldaRaDataSet.allAuthors)

                            connection.Close()
                        End Using
                        mbFirst = False
                        ' Binding leaves the first topic and author selected; setting both to -1
                        ' with mbFirst False clears them without running their change handlers.
                        Me.cbTopic.SelectedIndex = -1 ' remove first item.
                        cbAuthor.SelectedIndex = -1 ' remove first item.
                        mbFirst = True
                    Catch ex As Exception
                        gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                    End Try

                    setBibleSource()
                    gIndexViewed = True
                End If
                Cursor = Cursors.Default
                If mbPlaylist And lbIndex.Items.Count = 0 Then
                    ' do nothing
                Else
                    mbPlaylist = False
                    If lbIndex.SelectedIndex < 0 And intIndex >= 0 And lbIndex.Items.Count > intIndex Then
                        mbFirst = False
                        lbIndex.SelectedIndex = intIndex
                        mbFirst = True
                    End If
                    getIndexSong()
                End If

        End Select
    End Sub

    ''' <summary>
    ''' After the Bible combo and radio button are shown or hidden, a checked Bible radio that is
    ''' now hidden is replaced by topic search, so a hidden option is never left as the active
    ''' search mode.
    ''' </summary>
    Private Sub biblecontrolsvisible(ByVal bVal As Boolean)
        mccbBible.Visible = bVal
        rbBible.Visible = bVal
        If rbBible.Checked And Not rbBible.Visible Then rbSearchTopic.Checked = True
    End Sub

    ''' <summary>
    ''' Two queries are built for the current library: all titles, and songs with a non-empty first
    ''' line. The three "all songs" names read every song; any other name joins SongBook and
    ''' compares the trimmed Bookname, with single quotes doubled. Both datasets are replaced, given
    ''' keys, and bound through setListSource.
    ''' </summary>
    Sub RefreshData()
        mbdModeChanged = False
        ClearSongDetails()

        MDIMain.StatusStrip.Items(1).Text = LanguageStrings.getLangString("Loading, please wait ...")

        ' DoEvents lets the status bar draw the loading message before the queries block the UI
        ' thread.
        Application.DoEvents()

        Dim strsql As String = ""
        Dim strSql2 As String = ""

        ' The key columns are SongID plus the second column, because a song with several titles
        ' appears once per title in the titles query.
        Dim pk0(2) As DataColumn
        Dim pk2(2) As DataColumn

        Select Case CurrentUser.currentLibrary
            Case "All Songs", "Tous les chants", "Alle Songs"
                ' Removing a song from a library has no meaning in the all-songs view, so that
                ' menu item is turned on only for a named library.
                RemoveFromLibraryToolStripMenuItem.Enabled = False
                strsql = "Select distinct SongID, Title from SongTitles order by Title"
                strSql2 = "SELECT DISTINCT SongID, DefaultTitle AS Title, FirstLine " &
                            "FROM(Songs) " &
                            "WHERE (FirstLine <> '') AND (NOT (FirstLine IS NULL)) " &
                            "ORDER BY FirstLine"
            Case Else
                RemoveFromLibraryToolStripMenuItem.Enabled = True
                strsql = "Select DISTINCT SongTitles.SongID, SongTitles.Title from SongTitles inner join SongBook on SongTitles.songid = songbook.songid where RTRIM(songbook.Bookname) = '" & Replace(CurrentUser.currentLibrary, "'", "''") & "' order by Title"
                strSql2 = "SELECT DISTINCT Songs.SongID, DefaultTitle as Title, FirstLine from Songs inner join SongBook on " &
                          "songs.songid = songbook.songid " &
                          "where RTRIM(songbook.Bookname) = '" & Replace(CurrentUser.currentLibrary, "'", "''") & "' " &
                          "AND (FirstLine <> '') AND (NOT (FirstLine IS NULL)) " &
                          "ORDER BY FirstLine"
        End Select
        DSTitles = New DataSet
        DSFirstLines = New DataSet
        Using connection As VistaDBConnection = New VistaDBConnection(dbConnections.curConString & ";open mode=nonexclusivereadonly")

            Dim titlesDA As New VistaDBDataAdapter(strsql, connection)
            titlesDA.Fill(DSTitles)
            pk0(0) = DSTitles.Tables(0).Columns(0)
            pk0(1) = DSTitles.Tables(0).Columns(1)
            DSTitles.Tables(0).PrimaryKey = pk0
            Dim firstLineDA As New VistaDBDataAdapter(strSql2, connection)
            firstLineDA.Fill(DSFirstLines)
            pk2(0) = DSFirstLines.Tables(0).Columns(0)
            pk2(1) = DSFirstLines.Tables(0).Columns(1)
            DSFirstLines.Tables(0).PrimaryKey = pk2
            connection.Close()
        End Using

        ' The status text is cleared only while it still shows the loading message, so any other
        ' message set in the meantime is kept.
        If MDIMain.StatusStrip.Items(1).Text = LanguageStrings.getLangString("Loading, please wait ...") Then MDIMain.StatusStrip.Items(1).Text = ""
        setListSource()

    End Sub

    ''' <summary>
    ''' A standalone DataTable is built with two string columns, FirstName and LastName, which
    ''' together form its primary key; the table exists only inside this method.
    ''' </summary>
    Private Sub SetPrimaryKeys()
        Dim testTable As New DataTable()
        Dim keys(2) As DataColumn
        Dim column As DataColumn = New DataColumn()
        column.DataType = System.Type.GetType("System.String")

        column.ColumnName = "FirstName"
        testTable.Columns.Add(column)
        keys(0) = column

        column = New DataColumn()
        column.DataType = System.Type.GetType("System.String")
        column.ColumnName = "LastName"
        testTable.Columns.Add(column)
        keys(1) = column

        testTable.PrimaryKey = keys
    End Sub
    ''' <summary>
    ''' Reloads topics, authors and Bible references with mbFirst False so the combo boxes can
    ''' rebind without their handlers reacting; a failure in either step is dropped and the other
    ''' step still runs.
    ''' </summary>
    Sub RefreshSearchLists()
        mbFirst = False

        Try
            Using connection As VistaDBConnection = New VistaDBConnection(dbConnections.curConString & ";open mode=nonexclusivereadonly")

                Me.TopicsTableAdapter.Connection = connection
                Me.TopicsTableAdapter.Fill(Me.VeldaRaDataSet.Topics)

                Me.AllAuthorsTableAdapter.Connection = connection
                Me.AllAuthorsTableAdapter.Fill(Me.VeldaRaDataSet.allAuthors)

                connection.Close()
            End Using
        Catch ex As Exception

        End Try
        Try
            setBibleSource()
        Catch ex As Exception
        End Try
        mbFirst = True
    End Sub

    ''' <summary>
    ''' Reloads only the topics table, with the same mbFirst guard; unlike RefreshSearchLists it has
    ''' no Try, so a database error reaches the caller and mbFirst is left False.
    ''' </summary>
    Sub RefreshTopics()
        mbFirst = False
        Using connection As VistaDBConnection = New VistaDBConnection(dbConnections.curConString & ";open mode=nonexclusivereadonly")

            Me.TopicsTableAdapter.Connection = connection
            Me.TopicsTableAdapter.Fill(Me.VeldaRaDataSet.Topics)
            connection.Close()
        End Using
        mbFirst = True
    End Sub

    ''' <summary>
    ''' Switches lbTitles between titles and first lines, but only after Load has finished and set
    ''' mbFirst.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton1.CheckedChanged

        If mbFirst Then
            setListSource()
        End If

    End Sub
    ''' <summary>
    ''' The list is bound to either the titles table or the first-lines table, with SongID as the
    ''' value in both cases, so getTitleSong can read rows from the same table by index. For
    ''' example, 120 titles and 100 songs with a first line show "120 titles, 100 songs" in titles
    ''' mode.
    ''' </summary>
    Private Sub setListSource()
        With lbTitles
            If RadioButton1.Checked Then 'List titles
                .DataSource = DSTitles.Tables(0)
                .DisplayMember = "Title"
                .ValueMember = "SongID"

                Try
                    lblRecs.Text = lbTitles.Items.Count.ToString & LanguageStrings.getLangTitleMsg(" titles, ") _
                        & DSFirstLines.Tables(0).Rows.Count.ToString & LanguageStrings.getLangTitleMsg(" songs")
                Catch ex As Exception
                    lblRecs.Text = lbTitles.Items.Count.ToString & LanguageStrings.getLangTitleMsg(" titles")

                End Try

            Else
                .DataSource = DSFirstLines.Tables(0)
                .DisplayMember = "FirstLine"
                .ValueMember = "SongID"
                lblRecs.Text = lbTitles.Items.Count.ToString & LanguageStrings.getLangTitleMsg(" songs with first line")
            End If
        End With
        ' The context menu works on the selected title, so it is disabled whenever the list is
        ' empty.
        If lbTitles.Items.Count = 0 Then
            ContextMenuStrip1.Enabled = False
        Else
            ContextMenuStrip1.Enabled = True
        End If
        tbTitles.Focus()

    End Sub
    ''' <summary>
    ''' The selection, index and text are cleared before DataSource is changed, so no earlier
    ''' reference stays selected after rebinding. The reference column is both the display and the
    ''' value, and grid columns 1 and 2 of the drop-down are hidden. Any error leaves the combo
    ''' unbound.
    ''' </summary>
    Private Sub setBibleSource()
        Try
            With mccbBible
                .SelectedValue = Nothing
                .SelectedIndex = -1
                .Text = ""
                .DataSource = VistaDBConn.BibleRefsDataSet().Tables(0)
                .DisplayMember = "reference"
                .ValueMember = "reference"
                DirectCast(.ListBox, GridListControl).Grid.Model.Cols.Hidden(1) = True
                DirectCast(.ListBox, GridListControl).Grid.Model.Cols.Hidden(2) = True

            End With

        Catch ex As Exception
        End Try

    End Sub

#Region "LP Search"
    ''' <summary>
    ''' Marking Enter as handled stops the text box from processing the character; the Enter action
    ''' itself is carried out in tbtitles_KeyDown.
    ''' </summary>
    Private Sub tbTitles_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbTitles.KeyPress
        If (e.KeyChar = Chr(Keys.Enter)) Then

            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Up and Down move the list selection and copy the new title into the box. Enter adds the
    ''' current song to the playlist and selects the text, so the next keystroke starts a new title.
    ''' Every other key sets AutoComplete, with Delete and Backspace turning it off so deleting
    ''' characters does not complete the text again.
    ''' </summary>
    Private Sub tbtitles_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles tbTitles.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If lbTitles.SelectedIndex > 0 Then
                    lbTitles.SelectedIndex -= 1
                    SelectItem()
                End If

            Case Keys.Enter
                e.Handled = True
                If tbTitles.Text <> String.Empty Then
                    If Not curSong Is Nothing Then
                        AddToPlaylist()
                        tbTitles.Select(0, tbTitles.Text.Length)
                    End If
                End If

            Case Keys.Down
                If lbTitles.Items.Count - 1 > lbTitles.SelectedIndex Then
                    lbTitles.SelectedIndex += 1
                    SelectItem()
                End If
            Case Else
                AutoComplete = Not e.KeyCode = Keys.Delete And Not e.KeyCode = Keys.Back
        End Select
    End Sub

    ''' <summary>
    ''' AutoComplete is turned off first so that copying the list text into the box does not start a
    ''' fresh type-ahead search in tbtitles_TextChanged.
    ''' </summary>
    Private Sub SelectItem()
        AutoComplete = False
        tbTitles.Text = lbTitles.Text
        tbTitles.Select(0, tbTitles.Text.Length)
    End Sub


    ''' <summary>
    ''' Type-ahead completion: FindString finds the first title that starts with the typed text,
    ''' that title is selected and scrolled to the top, and the box is filled with the full title.
    ''' Only the completed part is left selected, so typing goes on from there; for example, "Ama"
    ''' becomes "Amazing Grace" with "zing Grace" selected.
    ''' </summary>
    Private Sub tbtitles_TextChanged(sender As Object, e As EventArgs) Handles tbTitles.TextChanged

        If mbFirst Then
            Try
                If lbTitles.Items.Count = 0 Then Exit Sub
                If GlobalVar.AutoComplete And tbTitles.Text <> String.Empty Then
                    Dim txt As String = tbTitles.Text
                    Dim index As Integer = lbTitles.FindString(tbTitles.Text)
                    If index >= 0 Then
                        ' Completion is turned off while the box text is replaced, because that
                        ' assignment raises TextChanged again; it is turned back on before the
                        ' selection is set.
                        AutoComplete = False

                        lbTitles.SelectedIndex = index
                        lbTitles.TopIndex = index

                        tbTitles.Text = lbTitles.Text

                        GlobalVar.AutoComplete = True

                        tbTitles.Select(txt.Length, tbTitles.Text.Length)
                    Else
                        ' When no title matches, the last character is dropped; the change raises
                        ' this handler again, so "Amx" is trimmed to "Am" and then completed, and
                        ' trimming stops once the text is empty.
                        tbTitles.Text = Mid(tbTitles.Text, 1, tbTitles.Text.Length - 1)
                    End If
                End If
            Catch ex As Exception
                gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' When the shown song came from the playlist and the clicked title belongs to that same song
    ''' and display, with no library change and nothing cleared, only the current title is updated
    ''' and the other lists' selections are cleared, so the song is not reloaded.
    ''' </summary>
    Private Sub lbTitles_Click(sender As Object, e As EventArgs) Handles lbTitles.Click
        If mbPlaylist Then ' from playlist
            Try
                If curSong IsNot Nothing Then
                    If _
                        curSong.SongID = lbTitles.SelectedValue And Not gChgLib And Not mbCleared And
                        curSong.curDisplay = intCurDisplay Then

                        mbFirst = False

                        curSong.CurrentTitle = lbTitles.Text

                        lbPlaylist.ClearSelected()
                        mbPlaylist = False
                        lbSearch.ClearSelected()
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


    ''' <summary>
    ''' DoEvents lets pending selection processing finish, so the song being added is the one that
    ''' was double-clicked.
    ''' </summary>
    Private Sub lbtitles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbTitles.DoubleClick
        ' Enter a title - click on highlighted one = change 1= doubleclick on highlighed one - press Enter = add
        Application.DoEvents()
        If lbTitles.SelectedItem IsNot Nothing Then AddToPlaylist()

    End Sub

    ''' <summary>
    ''' Clicking the box leaves playlist mode. An empty box selects the first title if nothing is
    ''' selected; otherwise the typed text is matched by prefix, the full title is filled in and all
    ''' of it selected, and no match clears the list selection.
    ''' </summary>
    Private Sub tbTitles_Click(sender As Object, e As EventArgs) Handles tbTitles.Click
        mbPlaylist = False
        lbPlaylist.ClearSelected()
        If tbTitles.Text.Trim() = String.Empty Then
            If lbTitles.Items.Count > 0 Then
                If lbTitles.SelectedIndex < 0 Then
                    lbTitles.SelectedIndex = 0
                End If
            End If
        Else
            Try
                Dim Index As Integer = lbTitles.FindString(tbTitles.Text.Trim())
                If Index >= 0 Then
                    AutoComplete = False
                    lbTitles.SelectedIndex = Index
                    lbTitles.TopIndex = Index
                    tbTitles.Text = lbTitles.Text
                    AutoComplete = True

                    tbTitles.Select(0, tbTitles.Text.Length)
                Else
                    lbTitles.SelectedIndex = -1
                End If
            Catch
            End Try
        End If
    End Sub

    Private Sub lbTitles_KeyDown(sender As Object, e As KeyEventArgs) Handles lbTitles.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                e.Handled = True
                If lbTitles.SelectedIndex >= 0 Then
                    If Not curSong Is Nothing Then
                        AddToPlaylist()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A selection that points to the song already shown (same SongID and display, no library
    ''' change, not cleared) only switches its current title, because one song can be listed under
    ''' several titles. Any other selection loads the song, but only while the form is open and
    ''' mbFirst allows it.
    ''' </summary>
    Private Sub lbTitles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbTitles.SelectedIndexChanged
        If _
            curSong IsNot Nothing AndAlso
            (curSong.SongID = lbTitles.SelectedValue And Not gChgLib And Not mbCleared And
            curSong.curDisplay = intCurDisplay) Then

            curSong.CurrentTitle = lbTitles.Text

        Else
            If Not m_closed Then
                If mbFirst Then
                    HideNotesWindow()
                    getTitleSong()
                    ' mbFirst is cleared while the box text is synced so that tbtitles_TextChanged
                    ' does not run completion on it, and while the search and index selections are
                    ' cleared so their handlers stay quiet.
                    mbFirst = False
                    lbPlaylist.ClearSelected() ' clear any previous selection
                    tbTitles.Text = lbTitles.Text

                    Try
                        If curSong IsNot Nothing Then curSong.CurrentTitle = lbTitles.Text
                    Catch ex As Exception

                    End Try
                    mbPlaylist = False

                    lbSearch.ClearSelected() ' clear any previous selection
                    lbIndex.ClearSelected() ' clear any previous selection

                    mbFirst = True
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' The display is checked only for a direct titles selection, not one from the playlist, and
    ''' only while fScreenLoaded is False. The row is taken by list index from whichever dataset is
    ''' bound, so this relies on the list showing the table rows in their stored order. intSel keeps
    ''' the position for later tab switches.
    ''' </summary>
    Sub getTitleSong()
        If Not mbPlaylist And Not fScreenLoaded Then
            If lbTitles.SelectedIndex >= 0 Then
                checkcurDisplay()
            End If
        End If
        mbPlaylist = False
        Try
            If lbTitles.SelectedIndex >= 0 Then
                rtbSong.Clear()
                If RadioButton1.Checked Then
                    curRow = DSTitles.Tables(0).Rows(lbTitles.SelectedIndex)
                Else
                    curRow = DSFirstLines.Tables(0).Rows(lbTitles.SelectedIndex)
                End If
                setSong()
                intSel = lbTitles.SelectedIndex

            Else
                ClearSongDetails()
                intSel = -1
            End If

        Catch ex As Exception

            gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
        ' This repeats the context-menu rule from setListSource, because the song load above may
        ' have changed the list.
        If lbTitles.Items.Count = 0 Then
            ContextMenuStrip1.Enabled = False
        Else
            ContextMenuStrip1.Enabled = True
        End If
    End Sub
    Private Function charLine(ByVal str As String) As String
        Dim i As Integer
        Dim Ch As String
        Dim strCharLine As String

        For i = 1 To str.Length
            Ch = Mid(str, i, 1)
            ' Character codes 65 to 122 take in A to Z and a to z, and also the six symbols that
            ' lie between them, such as "[" and "_".
            If Asc(Ch) > 64 And Asc(Ch) < 123 Then ' alpha char
                Exit For
            End If
        Next
        ' With no such character, i ends at Length + 1 and the whole string is used. Example:
        ' "1. Amazing" gives i = 4 and returns "Amazing"; an empty string returns "".
        If i <= str.Length Then ' i is past the end when no letter was found
            strCharLine = Mid(str, i).Trim
        Else
            strCharLine = str.Trim
        End If

        charLine = strCharLine
    End Function

#End Region

    ''' <summary>
    ''' Enter acts in one of three ways: a selected result is added to the playlist; results with
    ''' none selected trigger RefreshSearch; no results force a title search however short the text
    ''' is. Up, Down and the AutoComplete flag work as they do in the titles box.
    ''' </summary>
    Private Sub tbSearchTitle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbSearchTitle.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If lbSearch.SelectedIndex > 0 Then
                    lbSearch.SelectedIndex -= 1
                    SelectSearchItem()
                End If
            Case Keys.Enter
                e.Handled = True
                e.SuppressKeyPress = True
                If tbSearchTitle.Text <> String.Empty Then
                    If lbSearch.SelectedIndex >= 0 Then
                        If Not curSong Is Nothing Then
                            AddToPlaylist()
                            tbSearchTitle.Select(0, tbSearchTitle.Text.Length)
                        End If
                    ElseIf lbSearch.Items.Count > 0 And e.KeyCode = Keys.Enter Then
                        RefreshSearch()
                    Else
                        SearchTitle(True)
                    End If
                End If
            Case Keys.Down
                If lbSearch.Items.Count - 1 > lbSearch.SelectedIndex Then
                    lbSearch.SelectedIndex += 1
                    SelectSearchItem()
                End If
            Case Else
                AutoComplete = Not e.KeyCode = Keys.Delete And Not e.KeyCode = Keys.Back
        End Select
    End Sub

    Private Sub SelectSearchItem()
        ' The handler is detached so copying the result text does not start a new search.
        RemoveHandler tbSearchTitle.TextChanged, AddressOf tbSearchTitle_TextChanged
        tbSearchTitle.Text = lbSearch.Text
        AddHandler tbSearchTitle.TextChanged, AddressOf tbSearchTitle_TextChanged
        tbSearchTitle.Select(0, tbSearchTitle.Text.Length)
    End Sub

    ''' <summary>
    ''' Typing in the title box switches the search mode to title search if it is not already set;
    ''' once it is set, each change runs a search that is not forced.
    ''' </summary>
    Private Sub tbSearchTitle_TextChanged(sender As Object, e As EventArgs) Handles tbSearchTitle.TextChanged

        If Not rbSearchTitle.Checked Then
            rbSearchTitle.Checked = True
        Else
            SearchTitle(False)
        End If
    End Sub
    ''' <summary>
    ''' A search runs automatically only when the text has four or more characters ("Lord" searches,
    ''' "Lor" clears the results) or when mbOverride comes from Enter. LIKE '%text%' matches the
    ''' text anywhere in a title, quotes are doubled, and the library filter is added only when it
    ''' is not empty.
    ''' </summary>
    Private Sub SearchTitle(mbOverride As Boolean)
        Try
            If tbSearchTitle.Text.Length > 3 Or mbOverride Then
                If GlobalVar.LibraryFilter() = "" Then
                    performSearch(
                        "Select SongID, Title from Songtitles where Title like '%" &
                        Replace(tbSearchTitle.Text, "'", "''") & "%' order by Title", lbSearch)

                Else
                    performSearch(
                        "Select SongID, Title from Songtitles where Title like '%" &
                        Replace(tbSearchTitle.Text, "'", "''") & "%' and " & GlobalVar.LibraryFilter() & " order by Title",
                        lbSearch)
                End If
            Else
                lbSearch.DataSource = Nothing
                ClearSongDetails()
                tbSearchTitle.Focus()
            End If
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try

    End Sub
    ''' <summary>
    ''' When Enter is pressed with more than four characters, the selected result is added or, with
    ''' none selected, the search is refreshed; nothing happens when there are no results. Shorter
    ''' text forces a text search. The key press is suppressed either way.
    ''' </summary>
    Private Sub tbText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbText.KeyDown

        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            If tbText.Text.Length > 4 Then
                If lbSearch.Items.Count > 0 Then
                    If lbSearch.SelectedIndex >= 0 Then
                        If Not curSong Is Nothing Then
                            AddToPlaylist()
                            tbText.Select(0, tbText.Text.Length)
                        End If
                    Else
                        RefreshSearch()
                    End If
                End If
            Else
                SearchText(True)
            End If
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Typing in the text box always leaves playlist mode, then either switches to text search or
    ''' runs a search that is not forced.
    ''' </summary>
    Private Sub tbText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbText.TextChanged
        mbPlaylist = False
        If Not rbSearchText.Checked Then
            rbSearchText.Checked = True
        Else
            SearchText(False)
        End If
    End Sub

End Class
