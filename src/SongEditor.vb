' Edits one Song through a set of panel user controls that a tree view swaps into pnlContainer,
' and writes every changed panel back to a VistaDB database inside one transaction. Load builds
' the panels around maintSong, wires each panel's Ontagchanged event to EnableSave, and fills the
' pages-per-screen combo boxes. The display radio buttons and those combo boxes push their changes
' into the chords and music panels, but only while mbFirst is True. SaveSong validates, then
' either inserts the song through the AddSong stored procedure or saves each changed panel,
' commits or rolls back, and refreshes the song list form before closing. Closing asks about
' unsaved changes, is refused while the music panel's background worker is busy, and releases
' music panel resources once, tracked by mbMusicDisposed.
Imports VistaDB.Provider
Public Class SongEditor
    ''' <summary>
    ''' The song being edited; every panel constructor receives it, and FormClosed sets it to
    ''' Nothing.
    ''' </summary>
    Public maintSong As Song
    ''' <summary>
    ''' False means a new song, so SaveSong inserts a row through AddSong; True means an existing
    ''' song whose changed panels are saved one by one.
    ''' </summary>
    Public mbEdit As Boolean
    ''' <summary>
    ''' Set True after a new song has been saved; FormClosing only offers the save prompt while it
    ''' is False.
    ''' </summary>
    Public mbSaved As Boolean = False
    ''' <summary>
    ''' Guard for the radio button and combo box handlers, which act only while it is True; it
    ''' becomes True at the end of Load and is cleared while code changes those controls itself, so
    ''' those changes do not cascade back into the panels.
    ''' </summary>
    Dim mbFirst As Boolean = False
    Public mbDuplicate As Boolean
    ''' <summary>
    ''' Tag-only mode: the chords, music and lyrics panels are not created, their tree nodes are
    ''' greyed so they cannot be selected, and SaveSong skips music validation and the insert.
    ''' </summary>
    Public mbEditTags As Boolean
    Dim pAudioPath As String = ""
    ''' <summary>
    ''' The panel currently shown; changedisplay hides and removes it before showing the next one.
    ''' </summary>
    Dim mActivePanel As UserControl
    ''' <summary>
    ''' Set by EnableSave when any panel reports an edit; it decides whether Activated disables the
    ''' Save buttons and whether FormClosing asks to save, and it is cleared after a successful
    ''' save.
    ''' </summary>
    Dim statusChanged As Boolean = False
    ''' <summary>
    ''' Once the details panel has been shown this stays True, and from then on every panel switch
    ''' first asks pnlDetails to hide its popup windows.
    ''' </summary>
    Dim mbTempoShown As Boolean = False
    Public pnlChords As EditChords
    Public pnlMusic As EditMusic2
    Public pnlLyrics As EditLyrics
    Public pnlDetails As editDetails
    Public pnlTitles As EditTitles
    Public pnlAuthors As EditAuthors
    Public pnlTopics As EditCategories
    Public pnlBible As EditBibleRefs
    Public pnlLibraries As EditLibraries
    Public pnlLinks As EditLinks

    Public intCurrentNodeIndex As Integer = 0
    ''' <summary>
    ''' Name of the selected tree node; Load selects the top-level node with this name, and
    ''' changedisplay, DisplayFullScreen and SaveSong use it to decide which panel to show or jump
    ''' to.
    ''' </summary>
    Public strCurrentNodeName As String = ""
    ''' <summary>
    ''' Packed pages-per-screen value built by setArchivepps and passed to both panels' changepps.
    ''' </summary>
    Dim intArchivepps As Integer = 0
    ''' <summary>
    ''' Set when the display mode or the both pages-per-screen value changes; SaveSong runs
    ''' SimpleChange only if it is still True after the insert and the chords and music saves, each
    ''' of which clears it on success.
    ''' </summary>
    Dim mbChgBoth As Boolean = False
    ''' <summary>
    ''' Outcome of the last SaveSong; FormClosing reads it to decide whether to cancel the close.
    ''' </summary>
    Dim mbsuccess As Boolean
    ''' <summary>
    ''' Set by IsValidMusic when the failure came from the chords panel rather than the music panel,
    ''' so SaveSong knows which message to show and which node to select.
    ''' </summary>
    Dim mbchorderror As Boolean
    Dim mbchordEmpty As Boolean = False
    ''' <summary>
    ''' Current minor flag, read from the song key in Load and changed by the major/minor buttons.
    ''' </summary>
    Dim mbminor As Boolean
    ''' <summary>
    ''' True after the major/minor buttons were used, so that saving an existing song also updates
    ''' the minor column.
    ''' </summary>
    Dim mbChangedKeyMinor As Boolean = False
    ''' <summary>
    ''' Keeps disposeMusic from running twice when both FormClosing and FormClosed reach it.
    ''' </summary>
    Dim mbMusicDisposed As Boolean = False
    ''' <summary>
    ''' Puts the main window's toolbar into editing state each time this form is activated; the Save
    ''' buttons stay disabled until a panel reports a change.
    ''' </summary>
    Private Sub SongEditor_Activated(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles Me.Activated
        MDIMain.enableSaveButton(True)
        MDIMain.enableOpenButtons(False)
        If statusChanged = False Then
            MDIMain.SaveToolStripButton.Enabled = False
            MDIMain.SaveToolStripMenuItem.Enabled = False
        End If
        setSongButtons()
        ClosePopupWindows()
        ' With large fonts the splitter is moved to the right edge of TableLayoutPanel3 plus 10
        ' pixels, so the whole left column stays visible.
        If UsingLargeFont(Me) Then
            SplitContainer1.SplitterDistance = TableLayoutPanel3.Left + TableLayoutPanel3.Width + 10
        End If
    End Sub

    ''' <summary>
    ''' Exceptions are swallowed here because the form is already closed; while the application is
    ''' shutting down, the music resources are released if FormClosing did not already do it.
    ''' </summary>
    Private Sub SongEditor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            maintSong = Nothing
            If gClosingDown = False Then
                MDIMain.FileMenu.Enabled = True
                MDIMain.enableOpenButtons(True)
                MDIMain.enableSaveButton(False)
                MDIMain.ToolStripMain.PerformLayout()
            Else
                If mbMusicDisposed = False Then
                    Try
                        disposeMusic()
                    Catch
                    End Try
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Three routes: the MDI parent closing only cancels the music worker, a busy worker blocks any
    ''' other close, and otherwise the user may be asked to save before the music resources are
    ''' released and the song list is shown again.
    ''' </summary>
    Private Sub SongEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When the parent window closes there is no save prompt; the background worker is only
        ' asked to cancel.
        If e.CloseReason = CloseReason.MdiFormClosing Then
            If isthreading() = True Then
                ' dispose of music components
                pnlMusic.BackgroundWorker1.CancelAsync()
            End If
        Else
            ' Closing while the music panel's worker is running would release resources it is
            ' still using, so the close is refused.
            If isthreading() = True Then
                ' if it's busy cancel the closing
                e.Cancel = True
            Else
                If gClosingDown = False Then
                    Try
                        ' The prompt appears only for a user close, when nothing has been saved
                        ' yet and gCancel is False, and only if a panel reported a change.
                        If (e.CloseReason = CloseReason.UserClosing) And (mbSaved = False) And (gCancel = False) Then
                            If statusChanged = True Then
                                Select Case MsgBox(getLangMessage("Do you want to save your changes?"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation, getLangMessage("VeldaRa - Add/Edit song"))
                                    Case MsgBoxResult.Cancel
                                        ' Cancel keeps the form open and leaves gCancel False.
                                        gCancel = False
                                        e.Cancel = True
                                        Exit Sub
                                    Case MsgBoxResult.Yes

                                        ' If the save fails, the close is cancelled so the user
                                        ' can correct the error that SaveSong has already shown.
                                        SaveSong()
                                        If mbsuccess = False Then
                                            e.Cancel = True
                                            Exit Sub
                                        End If
                                    Case MsgBoxResult.No

                                End Select
                            End If
                        End If
                        MDIMain.DisableSongButtons()

                    Catch ex As Exception
                    End Try


                End If
                ' Runs whether or not the user saved, so the camera, stream and viewers are always
                ' released before the form goes.
                If mbMusicDisposed = False Then
                    Try
                        disposeMusic()
                    Catch
                    End Try
                End If

                ' Brings the song selection form back into view once this editor is gone, unless
                ' the application is shutting down.
                If gSelectSongLoaded = True And gClosingDown = False Then
                    Try
                        SelectSong.imginvisible()
                        SelectSong.Visible = True
                        Application.DoEvents()
                        SelectSong.resizeimgs()
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each release step has its own Try so that a failure in one (camera, stream, PDF viewer,
    ''' thumbnails) does not skip the rest; the done flag is set even when steps fail.
    ''' </summary>
    Private Sub disposeMusic()
        Try
            If Not pnlMusic Is Nothing Then
                With pnlMusic
                    ' Tells the music panel that the editor is closing before its splitter
                    ' position is saved and its images cleared.
                    .mbEditSongClosing = True
                    .SaveSplitter()
                    .ClearImages()
                    .clearPDFimages()
                    Try
                        pnlMusic.StopCamera()
                    Catch ex As Exception

                    End Try
                    Try
                        pnlMusic.CloseStream()
                    Catch ex As Exception

                    End Try

                    Try
                        .picViewer.CloseDocument()
                        .picViewer.Dispose()
                        If Not .picviewerpopupup Is Nothing Then
                            .picviewerpopupup.CloseDocument()
                            .picviewerpopupup.Dispose()
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        .ThumbnailEx1.ClearAllItems()
                    Catch ex As Exception

                    End Try

                End With
            End If
        Catch
        End Try
        mbMusicDisposed = True
    End Sub
    Private Sub SongEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
     Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            DisplayFullScreen()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: node names must be set before any lookup by name, the song display and
    ''' language are applied while mbFirst is False, the panels are created before their events are
    ''' wired, and the combo boxes are filled before mbFirst becomes True.
    ''' </summary>
    Private Sub SongEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        MDIMain.FileMenu.Enabled = False
        mbMusicDisposed = False
        ' Mono drops a TreeNode's Name when it reads the node from the resources.
        Dim nodeNames() As String = {"nodeChords", "nodeMusic", "nodeLyrics", "nodeDetails", "nodeTitles", "nodeFL", "nodeCopy", "nodeAuthors", "nodeCategories", "nodeBiblerefs", "nodeCCLI", "nodeLibraries", "nodeLinks", "nodeOther"}
        For i As Integer = 0 To 13
            ' The first four names belong to top-level nodes 0 to 3; the other ten name the
            ' children of node 3 in order, for example i = 5 names tvSelect.Nodes(3).Nodes(1) as
            ' "nodeFL".
            If i < 4 Then tvSelect.Nodes(i).Name = nodeNames(i) Else tvSelect.Nodes(3).Nodes(i - 4).Name = nodeNames(i)
        Next
        ' Recreates the form icon from itself at its own size.
        Me.Icon = New System.Drawing.Icon(Me.Icon, Me.Icon.Size)
        Try
            cbappsboth.Font = New Font(FontFamily.GenericSansSerif, 10)
            cbappschords.Font = New Font(FontFamily.GenericSansSerif, 10)
            cbappsmusic.Font = New Font(FontFamily.GenericSansSerif, 10)
            cbaLang.Font = New Font(FontFamily.GenericSansSerif, 10)
        Catch ex As Exception

        End Try

        ' Index 0, 1 and 2 of this list are what sLanguage and Eurokey store, because both are
        ' copied from SelectedIndex.
        Dim comboSource As New List(Of String)()
        comboSource.Add("Standard English")
        comboSource.Add("German, Dutch")
        comboSource.Add("French, Italian, Spanish")
        cbaLang.DataSource = comboSource
        Application.DoEvents()

        ' mbFirst is False here, so checking a radio button does not yet call chgDefDisplay;
        ' curDisplay 0 is chords, 1 is music and 2 is both, and any other value leaves none
        ' checked.
        Try
            mbminor = maintSong.SongKey.Minor
            mbChangedKeyMinor = False
            mbFirst = False

            Select Case maintSong.curDisplay
                Case 0
                    rbChords.Checked = True
                Case 1
                    rbMusic.Checked = True
                Case 2
                    rbBoth.Checked = True
            End Select
        Catch ex As Exception
        End Try
        Try
            cbaLang.SelectedIndex = maintSong.sLanguage
        Catch ex As Exception

        End Try

        Try
            ' Only a full edit gets the chords, music and lyrics panels; a failure in
            ' loadMainPanels is caught so the handlers below are still wired.
            If mbEditTags = False Then
                pnlChords = New EditChords(mbEdit, maintSong)
                pnlMusic = New EditMusic2(mbEdit, maintSong)
                pnlLyrics = New EditLyrics(mbEdit, maintSong)
                Try

                    loadMainPanels()
                Catch ex As Exception
                End Try
                AddHandler pnlChords.Ontagchanged, AddressOf EnableSave
                AddHandler pnlMusic.Ontagchanged, AddressOf EnableSave
                AddHandler pnlLyrics.Ontagchanged, AddressOf EnableSave
                ' The lyrics toolbar's chords button fills the lyrics from the current chord
                ' sheet.
                AddHandler pnlLyrics.tsbChords.Click, AddressOf ExtractLyricsFromChords

                ' The chords panel's major and minor buttons both mark the song as changed and
                ' switch the chord spelling through chgMajorMinor.
                AddHandler pnlChords.btnmajor.Click, AddressOf majorKeyChanged
                AddHandler pnlChords.btnminor.Click, AddressOf minorKeyChanged

                gbDisplay.Enabled = True
                gbDisplay.Enabled = True
            Else
                tvSelect.Nodes.Item(0).ForeColor = Color.Gray
                tvSelect.Nodes.Item(1).ForeColor = Color.Gray
                tvSelect.Nodes.Item(2).ForeColor = Color.Gray
                gbDisplay.Enabled = False
                gbLanguage.Enabled = False
            End If
        Catch ex As Exception

        End Try
        Try
            ' The detail panels are created in both modes; the details panel also receives the
            ' song list form's playlist flag.
            pnlDetails = New editDetails(mbEdit, maintSong, SelectSong.mbPlaylist)
            pnlTitles = New EditTitles(mbEdit, maintSong)
            pnlAuthors = New EditAuthors(mbEdit, maintSong)
            pnlTopics = New EditCategories(mbEdit, maintSong)
            pnlBible = New EditBibleRefs(mbEdit, maintSong)
            pnlLibraries = New EditLibraries(mbEdit, maintSong)
            pnlLinks = New EditLinks(mbEdit, maintSong)
            Try
                loadDetailsPanels()
            Catch ex As Exception

            End Try
            AddHandler pnlDetails.Ontagchanged, AddressOf EnableSave
            AddHandler pnlDetails.rtbNotes.LinkClicked, AddressOf rtbLink_Clicked
            AddHandler pnlTitles.Ontagchanged, AddressOf EnableSave
            AddHandler pnlAuthors.Ontagchanged, AddressOf EnableSave
            AddHandler pnlTopics.Ontagchanged, AddressOf EnableSave
            AddHandler pnlBible.Ontagchanged, AddressOf EnableSave
            AddHandler pnlLibraries.Ontagchanged, AddressOf EnableSave
            AddHandler pnlLinks.Ontagchanged, AddressOf EnableSave
        Catch ex As Exception

        End Try
        Try
            tvSelect.ExpandAll()

            ' The chords combo always offers 1 to 9; if the stored value gives no selection, the
            ' first item is chosen.
            setpps(cbappschords, 9, maintSong.ppsChords)
            If cbappschords.Items.Count > 0 And cbappschords.Text = "" Then
                cbappschords.SelectedIndex = 0
            End If

            ' Music offers 1 up to the number of images; with no images setpps leaves a single
            ' "0".
            setpps(cbappsmusic, maintSong.Images.Count, maintSong.ppsMusic)
            If cbappsmusic.Items.Count > 0 And cbappsmusic.Text = "" Then
                cbappsmusic.SelectedIndex = 0
            End If
            ' "Both" can show two images per screen only when there are at least two; otherwise
            ' the only choice is 1.
            If maintSong.Images.Count > 1 Then
                setpps(cbappsboth, 2, maintSong.ppsBoth)
            Else
                setpps(cbappsboth, 1, 1)
            End If
            If cbappsboth.Items.Count > 0 And cbappsboth.Text = "" Then
                cbappsboth.SelectedIndex = 0
            End If
            ' Computed after all three combo boxes are filled, because the packed value is read
            ' from their text.
            intArchivepps = setArchivepps()

            ' Only the top-level nodes are searched, so a saved child node name selects nothing
            ' here.
            For Each nodMenu As TreeNode In tvSelect.Nodes
                If nodMenu.Name = strCurrentNodeName Then
                    tvSelect.SelectedNode = nodMenu
                    Exit For
                End If
            Next

            ' From here on, user changes to the radio buttons and combo boxes are passed on to the
            ' panels.
            mbFirst = True
            ' Removal happens after the nodes were named in the loop above, since it finds them by
            ' name.
            If CurrentUser.UseBible = False Then
                tvSelect.Nodes.Item(3).Nodes("nodeBiblerefs").Remove()
                tvSelect.Nodes.Item(3).Nodes("nodeCCLI").Remove()
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Fills the combo with "1" to intmax and selects intpps, for example intmax 9 and intpps 3
    ''' give items "1" to "9" with index 2, showing "3"; intpps 0 gives index -1 and no selection,
    ''' which Load then turns into the first item.
    ''' </summary>
    Private Sub setpps(ctl As Control, intmax As Integer, intpps As Integer)
        If TypeOf ctl Is ComboBox Then
            With CType(ctl, ComboBox)
                .Items.Clear()
                ' No items to choose from: a single "0" is added and nothing is selected.
                If intmax = 0 Then
                    .Items.Add("0")
                    Exit Sub
                End If
                For i = 1 To intmax
                    .Items.Add(i.ToString)
                Next
                .SelectedIndex = intpps - 1
            End With
        ElseIf TypeOf ctl Is Syncfusion.Windows.Forms.Tools.ComboBoxAdv Then
            With CType(ctl, Syncfusion.Windows.Forms.Tools.ComboBoxAdv)
                .Items.Clear()
                If intmax = 0 Then
                    .Items.Add("0")
                    Exit Sub
                End If
                For i = 1 To intmax
                    .Items.Add(i.ToString)
                Next
                .SelectedIndex = intpps - 1
            End With
        End If

    End Sub
    ''' <summary>
    ''' Loads each main panel's settings and hides the chords and lyrics panels until changedisplay
    ''' shows one.
    ''' </summary>
    Private Sub loadMainPanels()
        pnlChords.LoadSettings()
        pnlMusic.LoadSettings()

        pnlLyrics.LoadSettings()
        pnlChords.Visible = False
        pnlChords.Visible = False

        pnlLyrics.Visible = False
    End Sub
    ''' <summary>
    ''' Library and link failures only show a warning; an exception from the earlier LoadSettings
    ''' calls goes to the caller's Try, which still wires the event handlers.
    ''' </summary>
    Private Sub loadDetailsPanels()
        pnlDetails.LoadSettings()
        pnlTitles.LoadSettings()

        pnlAuthors.LoadSettings()
        pnlTopics.LoadSettings()

        pnlBible.LoadSettings()

        Try
            pnlLibraries.LoadSettings()
        Catch ex As Exception
            showWarningMessagbox("Error loading Library settings", getLangMessage("Error"), "OK", "")
        End Try
        Try
            pnlLinks.LoadSettings()
        Catch ex As Exception
            showWarningMessagbox("Error loading song links", getLangMessage("Error"), "OK", "")
        End Try

        pnlDetails.Visible = False
        pnlTitles.Visible = False
        pnlAuthors.Visible = False
        pnlTopics.Visible = False
        pnlBible.Visible = False
        pnlLibraries.Visible = False
        pnlLinks.Visible = False
    End Sub
    ''' <summary>
    ''' Shows the full-screen command and hides or disables the tempo, notes, audio, annotation,
    ''' magnifier, edit and print commands, none of which this editor uses.
    ''' </summary>
    Private Sub setSongButtons()
        MDIMain.tbFullScreen.Visible = True
        MDIMain.mnuFullScreen.Enabled = True
        MDIMain.tsbTempo.Visible = False
        MDIMain.mnuTempo.Enabled = False
        MDIMain.tbNotes.Visible = False
        MDIMain.mnuNotes.Enabled = False
        MDIMain.tbAudio.Visible = False
        MDIMain.mnuAudio.Enabled = False
        MDIMain.tss.Visible = False
        MDIMain.tsbAnnotations.Visible = False
        MDIMain.tsbMagnify.Visible = False
        MDIMain.enableEditbuttons(False)
        MDIMain.enablePrintButtons(False)
        MDIMain.ToolStripMain.PerformLayout()
    End Sub
    ''' <summary>
    ''' Packs the display choices into one integer: 100000 when showing both, plus the music pages
    ''' per screen, plus 100 times the chords pages per screen; for example both, music 2 and chords
    ''' 3 give 100000 + 2 + 300 = 100302.
    ''' </summary>
    Private Function setArchivepps() As Integer
        Dim intpps As Integer
        If rbBoth.Checked = True Then
            intpps = 100000
        Else
            intpps = 0
        End If
        ' A non-numeric music value means the combo boxes are out of date, so they are rebuilt
        ' from the current image count before being read.
        If IsNumeric(cbappsmusic.Text) = False Then
            chgppsmusic()
        End If
        If IsNumeric(cbappsmusic.Text) Then
            intpps += CInt(cbappsmusic.Text)
        End If
        ' Likewise the chords combo is refilled from the song's stored value when its text is not
        ' a number.
        If IsNumeric(cbappschords.Text) = False Then
            setpps(cbappschords, 9, maintSong.ppsChords)
        End If
        If IsNumeric(cbappschords.Text) Then
            intpps += 100 * CInt(cbappschords.Text)
        End If
        Return intpps
    End Function
    ''' <summary>
    ''' Shows the panel for strCurrentNodeName in pnlContainer and keeps the display radio buttons
    ''' consistent with the chosen content.
    ''' </summary>
    Private Sub changedisplay()
        If Not pnlMusic Is Nothing Then
            Try
                ' Tab 3 of the music panel uses the webcam, which is stopped whenever the view
                ' changes and restarted below if music is shown again.
                If pnlMusic.tcaMenu.SelectedIndex = 3 Then
                    pnlMusic.StopCamera()
                End If
            Catch ex As Exception

            End Try
        End If
        Dim mypanel As UserControl
        mypanel = Nothing
        If mbTempoShown Then
            pnlDetails.HidePopupWindows()
        End If

        ' Several detail nodes share the titles panel; nodeOther and any unknown name fall through
        ' to the details panel.
        Select Case strCurrentNodeName
            Case "nodeChords"
                mypanel = pnlChords
                ' Showing chords while the display mode is music switches the mode to chords; the
                ' music node does the reverse below, while "both" is left alone for either.
                If rbMusic.Checked Then
                    rbChords.Checked = True
                End If
            Case "nodeMusic"
                mypanel = pnlMusic
                Try
                    If pnlMusic.tcaMenu.SelectedIndex = 3 Then
                        pnlMusic.Startwebcam()
                    End If
                Catch ex As Exception

                End Try

                If rbChords.Checked Then
                    rbMusic.Checked = True
                End If
            Case "nodeLyrics"
                mypanel = pnlLyrics
            Case "nodeDetails", "nodeTitles", "nodeFL", "nodeCopy", "nodeCCLI"
                mypanel = pnlTitles

            Case "nodeAuthors"
                mypanel = pnlAuthors
            Case "nodeCategories"
                mypanel = pnlTopics
            Case "nodeBiblerefs"
                mypanel = pnlBible
            Case "nodeLibraries"
                mypanel = pnlLibraries
            Case "nodeLinks"
                mypanel = pnlLinks
            Case Else
                mypanel = pnlDetails
                mbTempoShown = True
        End Select
        ' Only one panel is in the container at a time: the previous one is hidden and removed
        ' before the new one is filled into it.
        If Not mypanel Is Nothing Then
            If Not mActivePanel Is Nothing Then
                mActivePanel.Hide()
                Me.Controls.Remove(mActivePanel)
            End If
            mypanel.Show()

            mypanel.Dock = DockStyle.Fill

            pnlContainer.Controls.Add(mypanel)


            mActivePanel = mypanel


        End If

    End Sub

    ''' <summary>
    ''' Every node change rebuilds the visible panel through changedisplay.
    ''' </summary>
    Private Sub tvSelect_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvSelect.AfterSelect
        strCurrentNodeName = e.Node.Name


        changedisplay()
    End Sub

    ''' <summary>
    ''' Grey nodes are the ones disabled in tag-only mode, so they cannot be selected.
    ''' </summary>
    Private Sub tvSelect_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs) Handles tvSelect.BeforeSelect
        If e.Node.ForeColor = Color.Gray Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Checks that the chosen display has content, jumping to the node that needs it if not, then
    ''' builds a fresh Song from the editor's current unsaved state and shows it maximized and
    ''' topmost.
    ''' </summary>
    Public Sub DisplayFullScreen()
        If maintSong Is Nothing OrElse pnlChords Is Nothing OrElse pnlMusic Is Nothing Then
            Exit Sub
        End If
        ' A "checklines" error only shows the page-break warning and then goes on to the
        ' full-screen view; any other chords error stops here.
        If rbChords.Checked = True Then
            If pnlChords.IsValid = False Then
                If pnlChords.errormessage = "checklines" Then
                    showWarning()
                Else
                    showInfoMessage(getLangMessage("There is nothing to display, you must insert text/chords first"), getLangMessage("No chords"), "OK", "")
                    If strCurrentNodeName <> "nodeChords" Then
                        tvSelect.SelectedNode = tvSelect.Nodes("nodeChords")
                        strCurrentNodeName = "nodeChords"
                    End If
                    Exit Sub
                End If

            End If
        ElseIf rbMusic.Checked = True Then
            If pnlMusic.IsValid = False Then
                showInfoMessage(getLangMessage("There is nothing to display, you must add music first"), getLangMessage("No music"), "OK", "")
                If strCurrentNodeName <> "nodeMusic" Then
                    tvSelect.SelectedNode = tvSelect.Nodes("nodeMusic")
                    strCurrentNodeName = "nodeMusic"
                End If
                Exit Sub
            End If
        ElseIf rbBoth.Checked = True Then
            If pnlMusic.IsValid = False Then
                showInfoMessage(getLangMessage("Cannot display both, you must add music first"), getLangMessage("No music"), "OK", "")
                If strCurrentNodeName <> "nodeMusic" Then
                    tvSelect.SelectedNode = tvSelect.Nodes("nodeMusic")
                    strCurrentNodeName = "nodeMusic"
                End If
                Exit Sub
            End If
            If pnlChords.IsValid = False Then
                If pnlChords.errormessage = "checklines" Then
                    showWarning()
                Else
                    showInfoMessage(getLangMessage("Cannot display both, you must insert text/chords first"), getLangMessage("No chords"), "OK", "")
                    If strCurrentNodeName <> "nodeChords" Then
                        tvSelect.SelectedNode = tvSelect.Nodes("nodeChords")
                        strCurrentNodeName = "nodeChords"
                    End If
                    Exit Sub
                End If

            End If
            ' With fewer than two images, "both" can only show one per screen.
            If pnlMusic.pImages.Count < 2 Then
                cbappsboth.Text = 1
            End If
        End If
        With EditorFullScreen
            .lblFocus.BackColor = CurrentUser.userRTFColour.BackColour
            If Not rbMusic.Checked Then
                .BackColor = CurrentUser.userRTFColour.BackColour
            Else
                If CurrentUser.MusicColour = True Then
                    .BackColor = CurrentUser.userRTFColour.BackColour
                Else
                    .BackColor = Color.White
                End If
            End If

            ' A new Song with SongID 0 is built instead of passing maintSong, so the preview uses
            ' the current editor contents without touching the song being edited.
            .mySong = New Song

            .mySong.Eurokey = cbaLang.SelectedIndex
            .mySong.sLanguage = cbaLang.SelectedIndex
            .mySong.SongID = 0
            .mySong.CurrentTitle = maintSong.CurrentTitle
            .mySong.Author = maintSong.Author
            .mySong.CopyInfo = pnlTitles.tbcopyright.Text


            Select Case True
                Case rbChords.Checked
                    .mySong.curDisplay = 0
                    getFullscreenChords()
                    ' The chords pages per screen cannot exceed the pages found, for example 2
                    ' pages with "4" selected (index 3) becomes index 1, showing "2".
                    If .mySong.Pages < cbappschords.SelectedIndex + 1 Then
                        cbappschords.SelectedIndex = .mySong.Pages - 1
                    End If
                    .mySong.ppsChords = CInt(cbappschords.Text)
                Case rbMusic.Checked
                    .mySong.curDisplay = 1
                    If CurrentUser.MusicColour = False Then
                        .BackColor = Color.White

                    End If
                    .mySong.ppsMusic = CInt(cbappsmusic.Text)

                    getFullscreenImages()
                Case rbBoth.Checked
                    .mySong.curDisplay = 2
                    .mySong.ppsMusic = CInt(cbappsmusic.Text)
                    .mySong.ppsBoth = CInt(cbappsboth.Text)
                    getFullscreenImages()
                    getFullscreenChords()
                    ' Set after the chords pages are built, so the chords part of a "both" view is
                    ' always one page per screen.
                    .mySong.ppsChords = 1
            End Select
            .WindowState = FormWindowState.Maximized

            .TopMost = True

            .Show()
        End With

    End Sub
    ''' <summary>
    ''' Copies the music panel's images into the preview song; when the thumbnail strip holds items,
    ''' only as many images as thumbnails are copied, taken from the start of pImages.
    ''' </summary>
    Private Sub getFullscreenImages()
        With pnlMusic
            If .pImages.Count > 0 Then

                    EditorFullScreen.mySong.Images = New PMPart
                    If (.ThumbnailEx1.ItemCount = 0) Then
                        For i As Integer = 0 To .pImages.Count - 1

                            EditorFullScreen.mySong.Images.Add(.pImages.Item(i))

                        Next
                    Else
                        For i As Integer = 0 To .ThumbnailEx1.ItemCount - 1
                            EditorFullScreen.mySong.Images.Add(.pImages.Item(i))

                        Next
                    End If

            End If
        End With
    End Sub
    ''' <summary>
    ''' Copies the chord sheet as RTF into the preview song and splits it into pages; capo keys and
    ''' capo text are copied only when the capo box is checked.
    ''' </summary>
    Private Sub getFullscreenChords()
        With EditorFullScreen


            .BackColor = CurrentUser.userRTFColour.BackColour

            .mySong.DisplayText = pnlChords.rtbSong.Rtf
            .mySong.SongFile = pnlChords.rtbSong.Rtf
            .mySong.DisplayCapoChords = pnlChords.chkCapo.Checked
            ' getPages runs after DisplayText and SongFile are set, since the pages come from that
            ' text.
            .mySong.getPages()
            If .mySong.DisplayCapoChords Then
                .mySong.SongKey.CurrentKey = pnlChords.curKey.CurrentKey
                .mySong.CapoKey.CurrentKey = pnlChords.curCapoKey.CurrentKey
                .mySong.CapoKey.TransposeKey = pnlChords.curCapoKey.TransposeKey
                .mySong.CapoDisplayText = pnlChords.fsCapoDisplayText()
            End If
        End With
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DisplayFullScreen()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Shared handler for every panel's Ontagchanged event and the key buttons; a Nothing sender is
    ''' ignored, anything else marks the song as changed and enables all Save commands.
    ''' </summary>
    Private Sub EnableSave(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If sender Is Nothing Then
                Exit Sub
            End If
        Catch ex As Exception
        End Try
        statusChanged = True
        btnSave.Enabled = True
        MDIMain.SaveToolStripButton.Enabled = True
        MDIMain.SaveToolStripMenuItem.Enabled = True
    End Sub
    ''' <summary>
    ''' Rebuilds the music and both combo boxes from the current image count while keeping earlier
    ''' choices where they still fit, for example 3 images with "5" before give items "1" to "3"
    ''' with "3" selected; "both" offers "1" and "2" once there are two or more images.
    ''' </summary>
    Public Sub chgppsmusic()
        Dim pImages As Integer = 0
        Dim intpps As Integer
        Dim intbpps As Integer
        If Not pnlMusic Is Nothing Then
            intpps = 0
            intbpps = 0
            mbFirst = False
            ' The previous selections are read before the lists are cleared, since clearing the
            ' items loses them.
            pImages = pnlMusic.pImages.Count
            If IsNumeric(cbappsmusic.Text) Then
                intpps = CInt(cbappsmusic.Text)
            End If
            If IsNumeric(cbappsboth.Text) Then
                intbpps = CInt(cbappsboth.Text)
            End If
            cbappsmusic.Items.Clear()
            cbappsboth.Items.Clear()

            ' With no images, music shows "0" and both shows "1".
            If pImages = 0 Then

                cbappsmusic.Items.Add("0")
                cbappsboth.Items.Add("1")
                cbappsmusic.Text = "0"
                cbappsboth.Text = "1"
            Else
                If Not cbappsmusic.Items.Count = pImages Then
                    For i As Integer = 1 To pImages
                        cbappsmusic.Items.Add(i.ToString)
                    Next
                    If cbappsmusic.Items.Count = 0 Then
                        cbappsmusic.Items.Add("0")
                    End If

                    If intpps = 0 Then
                        cbappsmusic.SelectedIndex = 0
                    Else
                        ' A previous value larger than the new item count falls back to the last
                        ' item.
                        If cbappsmusic.Items.Count >= intpps Then
                            cbappsmusic.Text = intpps.ToString
                        Else
                            cbappsmusic.SelectedIndex = cbappsmusic.Items.Count - 1
                        End If
                    End If
                    Select Case pImages
                        Case 0
                            cbappsboth.Items.Add("0")
                        Case 1
                            cbappsboth.Items.Add("1")
                        Case Else
                            cbappsboth.Items.Add("1")
                            cbappsboth.Items.Add("2")
                    End Select

                    ' A previous both value of 0 or one larger than the list selects the first
                    ' item.
                    If cbappsboth.Items.Count >= intbpps And intbpps > 0 Then
                        cbappsboth.Text = intbpps.ToString
                    Else
                        cbappsboth.SelectedIndex = 0
                    End If

                End If
            End If
            ' Ends with mbFirst True regardless of its value on entry.
            mbFirst = True
        End If
    End Sub
    ''' <summary>
    ''' The handler marks the song as changed, then applies the minor spelling through
    ''' chgMajorMinor.
    ''' </summary>
    Private Sub minorKeyChanged(ByVal sender As Object, ByVal e As EventArgs)
        EnableSave(sender, e)
        chgMajorMinor(True)
    End Sub
    Private Sub majorKeyChanged(ByVal sender As Object, ByVal e As EventArgs)
        EnableSave(sender, e)
        chgMajorMinor(False)
    End Sub
    ''' <summary>
    ''' Remembers the choice, asks the chords panel to respell its chords, and flags that the minor
    ''' column must be written on save.
    ''' </summary>
    Private Sub chgMajorMinor(ByVal bVal As Boolean)
        'change chords
        mbminor = bVal
        If Not pnlChords Is Nothing Then
            pnlChords.chgChordsMinor(bVal)
        End If
        mbChangedKeyMinor = True
    End Sub
    ''' <summary>
    ''' Also fires while Load assigns the data source, before any panel exists, which is why both
    ''' panels are checked for Nothing.
    ''' </summary>
    Private Sub cbaLang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbaLang.SelectedIndexChanged
        If Not pnlChords Is Nothing Then
            pnlChords.changelanguage(cbaLang.SelectedIndex)
        End If
        If Not pnlMusic Is Nothing Then
            pnlMusic.changelanguage(cbaLang.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Acts only after Load has finished; focus then moves to Label2 away from the combo box.
    ''' </summary>
    Private Sub cbappschords_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbappschords.SelectedIndexChanged
        If mbFirst Then
            chgpps(0)
        End If
        Label2.Focus()
    End Sub

    ''' <summary>
    ''' intChg tells the panels which combo changed: 0 for chords, 1 for music.
    ''' </summary>
    Private Sub chgpps(ByVal intChg As Integer)
        ' setArchivepps may refill the combo boxes, so the handlers are silenced while it runs.
        mbFirst = False
        intArchivepps = setArchivepps()
        mbFirst = True
        If (Not pnlChords Is Nothing) And (IsNumeric(cbappschords.Text)) Then

            pnlChords.changepps(CInt(cbappschords.Text), intArchivepps, intChg)


        End If
        ' The music combo boxes are rebuilt before the music panel gets the new value.
        If (Not pnlMusic Is Nothing) And (IsNumeric(cbappsmusic.Text)) Then
            chgppsmusic()
            pnlMusic.changepps(CInt(cbappsmusic.Text), intArchivepps, intChg)
        End If

    End Sub

    ''' <summary>
    ''' Records the change for SimpleChange at save time; nothing is pushed to the panels.
    ''' </summary>
    Private Sub cbappsboth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbappsboth.SelectedIndexChanged
        If mbFirst Then
            mbChgBoth = True
        End If
        Label2.Focus()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being unchecked as well as the one being checked, so
    ''' chgDefDisplay runs for both, but the node jump happens only for the checked one.
    ''' </summary>
    Private Sub rbChords_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbChords.CheckedChanged
        If mbFirst Then
            chgDefDisplay(0)
            mbFirst = False
            ' mbFirst is cleared around the tree selection, because changedisplay may set a radio
            ' button and would otherwise re-enter this handler.
            If (strCurrentNodeName <> "nodeChords") And rbChords.Checked Then
                tvSelect.SelectedNode = tvSelect.Nodes("nodeChords")
                strCurrentNodeName = "nodeChords"
            End If
            mbFirst = True
        End If


    End Sub

    Private Sub rbMusic_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbMusic.CheckedChanged
        If mbFirst Then
            chgDefDisplay(1)
            mbFirst = False
            If (strCurrentNodeName <> "nodeMusic") And rbMusic.Checked Then
                tvSelect.SelectedNode = tvSelect.Nodes("nodeMusic")
                strCurrentNodeName = "nodeMusic"
            End If
            mbFirst = True
        End If


    End Sub

    ''' <summary>
    ''' Choosing "both" does not move to another node, but it does flag the change for SimpleChange.
    ''' </summary>
    Private Sub rbBoth_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbBoth.CheckedChanged
        If mbFirst Then

            chgDefDisplay(2)
            mbChgBoth = True
        End If

    End Sub

    ''' <summary>
    ''' Sends the current display mode and which button changed to both panels.
    ''' </summary>
    Private Sub chgDefDisplay(ByVal intChg As Integer)
        If Not pnlChords Is Nothing Then

            pnlChords.changeDefDisplay(getdefDisplay, intChg)


        End If
        If Not pnlMusic Is Nothing Then

            pnlMusic.changeDefDisplay(getdefDisplay, intChg)


        End If
    End Sub
    ''' <summary>
    ''' Maps the radio buttons to 0 chords, 1 music, 2 both, with 0 when none is checked.
    ''' </summary>
    Private Function getdefDisplay() As Integer
        Dim intVal As Integer
        Select Case True
            Case rbChords.Checked
                intVal = 0
            Case rbMusic.Checked
                intVal = 1
            Case rbBoth.Checked
                intVal = 2
            Case Else
                intVal = 0
        End Select
        Return intVal
    End Function
    ''' <summary>
    ''' Inserts the lyrics taken from the chord sheet at the lyrics box caret, replacing any
    ''' selected text.
    ''' </summary>
    Private Sub ExtractLyricsFromChords()

        ' An empty sheet or one still equal to the chords panel's strText counts as no sheet.
        If pnlChords.rtbSong.Text = "" Or pnlChords.rtbSong.Text = pnlChords.strText Then
            ShowMessageBox("No chord sheet has been set up", "No chord sheet", "OK", "")
            Exit Sub
        End If
        With pnlLyrics
            pnlLyrics.rtbLyrics.SelectedText = ExtractLyrics(pnlChords.rtbSong, pnlChords.mySong)
        End With
    End Sub

    Private Sub cbappsmusic_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbappsmusic.SelectedIndexChanged
        If mbFirst Then
            chgpps(1)
        End If
        Label2.Focus()
    End Sub

    ''' <summary>
    ''' Returns False when chords or music block the save, setting mbchorderror when chords were the
    ''' cause; it may also fill empty lyrics from the chord sheet and ask the music panel to save
    ''' its current item.
    ''' </summary>
    Private Function IsValidMusic() As Boolean

        ' Empty lyrics are filled from a non-empty chord sheet before validation.
        If Not pnlLyrics Is Nothing Then
            If pnlLyrics.rtbLyrics.Text = "" And pnlChords.rtbSong.Text <> "" And pnlChords.rtbSong.Text <> pnlChords.strText Then
                ExtractLyricsFromChords()
            End If
        End If
        mbchorderror = False

        If Not pnlChords Is Nothing Then

            ' Chords are checked only when they changed; an unchanged sheet on a new song fails
            ' only when the display is chords alone.
            If pnlChords.hasChanges() Then
                If Not pnlChords.IsValid() Then
                    ' The "checklines" case lets the user choose: OK ("Go back to edit") fails the
                    ' save, Cancel clears the error and saves anyway.
                    If pnlChords.errormessage = "checklines" Then
                        CheckLines.lblText.Text = getLangMessage("You have entered ") & pnlChords.rtbSong.Lines.Length & getLangMessage(" lines but no page breaks, so your text may appear small on the screen.") & vbCrLf & getLangMessage("Use Page breaks and Pages per screen to improve the appearance of your chord sheet, or use 'Auto pages'.")
                        CheckLines.Cancel_Button.Visible = True
                        CheckLines.OK_Button.Text = "Go back to edit"
                        CheckLines.ShowDialog()
                        If CheckLines.DialogResult = Windows.Forms.DialogResult.OK Then
                            mbchorderror = True
                            Return False
                        Else
                            pnlChords.errormessage = ""
                        End If
                    Else
                        ' Any other chords error blocks the save only when chords are the display;
                        ' otherwise the error is cleared and ignored.
                        If rbChords.Checked Then
                            mbchorderror = True
                            Return False
                        Else
                            pnlChords.errormessage = ""
                        End If
                    End If
                End If
            ElseIf mbEdit = False Then
                If rbChords.Checked Then
                    mbchorderror = True
                    Return False
                End If
            End If
        End If
        ' Music must be valid unless the display is chords alone; when the music node is showing,
        ' its current item is saved into the panel first.
        If Not pnlMusic Is Nothing Then
            If rbChords.Checked = False Then
                If pnlMusic.IsValid = False Then
                    Return False
                End If

            End If
            If strCurrentNodeName = "nodeMusic" Then
                pnlMusic.checkSavecurrent()
            End If
        End If


        Return True
    End Function
    ''' <summary>
    ''' True only while the music panel's background worker is running; save, cancel and close are
    ''' refused during that time.
    ''' </summary>
    Private Function isthreading() As Boolean
        If Not pnlMusic Is Nothing Then
            With pnlMusic
                If Not .BackgroundWorker1 Is Nothing Then

                    If .BackgroundWorker1.IsBusy Then
                        Return True
                    End If
                End If
            End With
        End If
        Return False
    End Function
    ''' <summary>
    ''' Validates, writes every change in one transaction, and on success updates the in-memory
    ''' song, refreshes the song list form and closes this form; mbsuccess carries the outcome for
    ''' FormClosing.
    ''' </summary>
    Public Sub SaveSong()
        mbsuccess = True

        ' Titles are checked first in every mode; on failure the titles node is selected before
        ' returning.
        If Not pnlTitles Is Nothing Then
            If pnlTitles.IsValid = False Then
                showWarningMessagbox(pnlTitles.errormessage, getAnnotMessage("Cannot save"), "OK", "")
                mbsuccess = False
                tvSelect.SelectedNode = tvSelect.Nodes.Item(3).Nodes("nodeTitles")
                pnlTitles.AddToList()
                Exit Sub
            End If
        End If
        ' Chords and music validation is skipped in tag-only mode, where those panels do not
        ' exist.
        If mbEditTags = False Then

            If Not IsValidMusic() Then
                mbsuccess = False
                If mbchorderror = True Then
                    If pnlChords.errormessage <> "checklines" Then
                        showWarningMessagbox(pnlChords.errormessage, getAnnotMessage("Cannot save"), "OK", "")
                    End If
                    If strCurrentNodeName <> "nodeChords" Then
                        tvSelect.SelectedNode = tvSelect.Nodes("nodeChords")
                    End If
                Else
                    showWarningMessagbox(pnlMusic.errormessage, getAnnotMessage("Cannot save"), "OK", "")
                    If strCurrentNodeName <> "nodeMusic" Then
                        tvSelect.SelectedNode = tvSelect.Nodes("nodeMusic")
                    End If

                End If
                Exit Sub
            End If


        End If
        ' All writes share this connection, command and transaction, so a failure in any panel
        ' rolls back every earlier write.
        Using dbConn As New VistaDBConnection(dbConnections.curConString)
            Try
                dbConn.Open()

                Dim cmd As VistaDBCommand = dbConn.CreateCommand()

                'Use a transaction.
                Dim tx As VistaDBTransaction = dbConn.BeginTransaction()

                Try


                    ' A new full song is inserted through AddSong, with each panel supplying its
                    ' parameters through setparams.
                    If mbEdit = False And mbEditTags = False Then

                        Try
                            cmd.CommandText = "AddSong"
                            cmd.CommandType = CommandType.StoredProcedure
                            cmd.Transaction = tx
                            InsertSong(cmd)
                            mbChgBoth = False
                        Catch ex As Exception
                            mbsuccess = False
                            ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
                        End Try
                    End If

                    ' For a new song the chords and lyrics were written by the insert, so only
                    ' music is saved afterwards here; an existing song saves each changed main
                    ' panel.
                    If mbsuccess And mbEditTags = False Then


                        If mbEdit Then

                            ' The minor flag goes straight into the songs row when the key type
                            ' was changed; both values in the statement are integers.
                            If mbChangedKeyMinor Then
                                Dim minor As Integer
                                If mbminor Then
                                    minor = 1
                                Else
                                    minor = 0
                                End If
                                Try
                                    cmd.CommandText = "Update songs set minor = " & minor & " where songid = " & maintSong.SongID
                                    cmd.CommandType = CommandType.Text

                                    cmd.ExecuteNonQuery()
                                Catch ex As Exception
                                    mbsuccess = False
                                    ShowMessageBox(ex.Message, "Error changing key type minor/major", "OK", "")
                                End Try
                            End If
                            If Not pnlLyrics Is Nothing And mbsuccess Then
                                If pnlLyrics.hasChanges() Then

                                    pnlLyrics.Save(cmd)
                                    If pnlLyrics.errormessage <> "" Then
                                        ShowMessageBox(pnlLyrics.errormessage, "Error updating Lyrics", "OK", "")
                                        mbsuccess = False


                                    End If

                                End If
                            End If
                            If (Not pnlChords Is Nothing) And mbsuccess Then
                                If pnlChords.hasChanges() Then
                                    ' The chords panel is saved only if it has no pending error;
                                    ' either way a non-empty error afterwards fails the save.
                                    If pnlChords.errormessage = "" Then
                                        pnlChords.Save(cmd)

                                    End If
                                    If pnlChords.errormessage <> "" Then
                                        ShowMessageBox(pnlChords.errormessage, "Error updating Chords", "OK", "")
                                        mbsuccess = False

                                    Else
                                        ' A successful chords or music save clears mbChgBoth, so
                                        ' SimpleChange does not run later.
                                        mbChgBoth = False
                                    End If
                                End If
                            End If
                        End If
                        If Not pnlMusic Is Nothing And mbsuccess Then
                            If pnlMusic.hasChanges() Then
                                pnlMusic.Save(cmd)
                                If pnlMusic.errormessage <> "" Then
                                    ShowMessageBox(pnlMusic.errormessage, "Error updating Sheet Music", "OK", "")
                                    mbsuccess = False

                                Else
                                    mbChgBoth = False
                                End If

                            End If
                        End If
                    End If
                    If Not pnlDetails Is Nothing And mbsuccess Then
                        If pnlDetails.hasChanges() Then
                            pnlDetails.Save(cmd)
                            If pnlDetails.errormessage <> "" Then
                                ShowMessageBox(pnlDetails.errormessage, "Error updating details", "OK", "")
                                mbsuccess = False

                            End If

                        End If

                    End If

                    ' Runs only if the display mode or the both value changed and no panel save
                    ' has cleared the flag.
                    If mbsuccess And mbChgBoth Then
                        SimpleChange(cmd)
                    End If
                    If Not pnlTitles Is Nothing And mbsuccess Then
                        If pnlTitles.hasChanges() Then
                            pnlTitles.Save(cmd)
                            If pnlTitles.errormessage <> "" Then
                                ShowMessageBox(pnlTitles.errormessage, "Error updating Titles", "OK", "")
                                mbsuccess = False

                            End If

                        End If
                    End If
                    If Not pnlAuthors Is Nothing And mbsuccess Then
                        If pnlAuthors.hasChanges() Then
                            pnlAuthors.Save(cmd)
                            If pnlAuthors.errormessage <> "" Then
                                ShowMessageBox(pnlAuthors.errormessage, "Error updating Authors", "OK", "")
                                mbsuccess = False

                            End If

                        End If

                    End If
                    If Not pnlTopics Is Nothing And mbsuccess Then
                        If pnlTopics.hasChanges() Then
                            pnlTopics.Save(cmd)
                            If pnlTopics.errormessage <> "" Then
                                ShowMessageBox(pnlTopics.errormessage, "Error updating Categories", "OK", "")
                                mbsuccess = False

                            End If

                        End If
                    End If
                    ' Bible references are saved only when the user has the Bible feature enabled.
                    If Not pnlBible Is Nothing And mbsuccess And CurrentUser.UseBible Then
                        If pnlBible.hasChanges() Then
                            pnlBible.Save(cmd)
                            If pnlBible.errormessage <> "" Then
                                ShowMessageBox(pnlBible.errormessage, "Error updating Bible references", "OK", "")
                                mbsuccess = False

                            End If

                        End If
                    End If
                    If Not pnlLibraries Is Nothing And mbsuccess Then
                        If pnlLibraries.hasChanges() Then
                            pnlLibraries.Save(cmd)
                            If pnlLibraries.errormessage <> "" Then
                                ShowMessageBox(pnlLibraries.errormessage, "Error updating Libraries", "OK", "")
                                mbsuccess = False

                            End If

                        End If
                    End If
                    If Not pnlLinks Is Nothing And mbsuccess Then
                        If pnlLinks.hasChanges() Then
                            pnlLinks.Save(cmd)
                            If pnlLinks.errormessage <> "" Then
                                ShowMessageBox(pnlLinks.errormessage, "Error updating Song Links", "OK", "")
                                mbsuccess = False

                            End If

                        End If
                    End If

                    ' Any failed panel rolls back the whole transaction, including the insert.
                    If mbsuccess Then
                        tx.Commit()
                    Else
                        tx.Rollback()
                        MsgBox("Unable to update song", MsgBoxStyle.Exclamation, "Update not successful")
                    End If

                Catch ex As Exception
                    ' An exception inside the transaction also rolls it back; the outer Catch
                    ' handles failures before the transaction exists, such as opening the
                    ' connection.
                    mbsuccess = False
                    tx.Rollback()
                    ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
                End Try
            Catch ex As Exception
                mbsuccess = False
                ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
            End Try

        End Using
        ' After a successful save, changed panels copy their values into the song object so it
        ' matches the database, and the song list form is brought back.
        If mbsuccess Then
            MDIMain.StatusStrip.Items(1).Text = "Changes have been saved"

            statusChanged = False

            ' hasChanges is evaluated again here, after the database writes.
            If mbEdit Then
                If mbEditTags = False Then
                    If pnlLyrics.hasChanges Then pnlLyrics.updateMySong()
                    If pnlChords.hasChanges Then pnlChords.updateMySong()
                    If pnlMusic.hasChanges Then pnlMusic.updateMySong()
                End If

                If pnlDetails.hasChanges Then pnlDetails.updateMySong()
                If pnlTitles.hasChanges Then pnlTitles.updateMySong()
                If pnlAuthors.hasChanges Then pnlAuthors.updateMySong()
                If pnlTopics.hasChanges Then pnlTopics.updateMySong()
                If CurrentUser.UseBible Then
                    If pnlBible.hasChanges Then pnlBible.updateMySong()
                End If
                If pnlLibraries.hasChanges Then pnlLibraries.updateMySong()
                If pnlLinks.hasChanges Then pnlLinks.updateMySong()
                Dim bInSelection As Boolean = False
                ' These three names all denote the full song list, in which every song is listed;
                ' otherwise the library panel decides whether the song still belongs to the
                ' current library.
                Select Case CurrentUser.currentLibrary
                    Case "All Songs", "Tous les chants", "Alle Songs"
                        bInSelection = True
                    Case Else
                        bInSelection = pnlLibraries.inCurLibrary
                End Select

                ' Music resources are released before the song list form is shown again.
                disposeMusic()
                ' A song that left the current library is removed from the list by refreshing it.
                If Not bInSelection And gSelectSongLoaded Then
                    showInfoMessage(getLangLibMsg("This song is not in the current library and will be removed from the list."), getLangLibMsg("Song in library"), "OK", "")

                    SelectSong.SendToBack()
                    SelectSong.Visible = True
                    SelectSong.RefreshData()

                    SelectSong.CheckTab()
                ElseIf pnlTitles.hasChanges Then
                    ' Changed titles require the search lists to be rebuilt and the title box
                    ' refilled with the new title; mbFirst on that form is cleared while it
                    ' refreshes.
                    With SelectSong
                        SelectSong.SendToBack()
                        SelectSong.Visible = True
                        .mbFirst = False
                        .RefreshData()
                        .RefreshSearchLists()
                        .mbFirst = False

                        .tbtitles.Clear()
                        .mbFirst = True
                        AutoComplete = True
                        If .RadioButton1.Checked Then
                            .tbtitles.Text = pnlTitles.strNewDefTitle
                        Else
                            .tbtitles.Text = pnlTitles.tbFL.Text
                        End If
                        If .tcSongs.SelectedIndex = 1 Or .tcSongs.SelectedIndex = 2 Then
                            .tcSongs.SelectedIndex = 0
                        Else
                            If .lbTitles.SelectedIndex >= 0 Then
                                SelectSong.DisplaySong(SelectSong.curSong)
                            End If
                        End If
                        .tbtitles.Focus()
                        .mbShown = True
                    End With

                Else
                    ' Otherwise the list is left alone and the current song is shown again.
                    SelectSong.SendToBack()
                    SelectSong.Visible = True
                    SelectSong.DisplaySong(SelectSong.curSong)
                    SelectSong.mbShown = True
                End If

            Else
                ' A new song refreshes the list form if it exists, puts the new title in the
                ' search box, and shows the matching song.
                If gSelectSongLoaded Then
                    With SelectSong
                        .SendToBack()
                        .Visible = True
                        ' The list form may be loaded but not yet created, in which case it is
                        ' only shown.
                        If .Created Then
                            .curSong = Nothing
                            .mbFirst = False
                            .RefreshData()
                            .RefreshSearchLists()
                            .mbFirst = True

                            If .tcSongs.SelectedIndex = 1 Or .tcSongs.SelectedIndex = 2 Then
                                .tcSongs.SelectedIndex = 0
                            End If
                            AutoComplete = True
                            If .RadioButton1.Checked Then
                                .tbtitles.Text = pnlTitles.strNewDefTitle
                            Else
                                .tbtitles.Text = pnlTitles.tbFL.Text
                            End If

                            .tbtitles.Focus()
                            .mbShown = True
                            ' With no current song, one is taken from the selected title before
                            ' displaying.
                            If .curSong Is Nothing And .lbTitles.SelectedIndex >= 0 Then

                                .getTitleSong()

                            End If
                            If Not .curSong Is Nothing And .flSongPanel.Visible = False Then
                                .DisplaySong(.curSong)
                            End If
                        End If
                    End With
                End If
                ' Marks the new song as saved, so the close below skips the save prompt.
                mbSaved = True
                MDIMain.Enabled = True


            End If



        End If
        ' Closes only on success; on failure the form stays open with the message already shown.
        If mbsuccess Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Writes the packed pages-per-screen value and the display mode to the songs row, then copies
    ''' the mode into maintSong; exceptions are swallowed, so they do not change mbsuccess.
    ''' </summary>
    Private Sub SimpleChange(ByVal cmd As VistaDBCommand)
        Dim chgDisplay As Integer
        Select Case True
            Case rbChords.Checked
                chgDisplay = 0

            Case rbMusic.Checked
                chgDisplay = 1
            Case rbBoth.Checked
                chgDisplay = 2
        End Select


        Try


            ' SongID and both values from this form are numbers, so the statement is built by
            ' concatenation.
            cmd.CommandText = "Update Songs set imgtopage = " & setArchivepps() & ", defaultdisplay = " & chgDisplay & " where SongID = " & maintSong.SongID
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            With maintSong
                .defaultDisplay = chgDisplay
                .curDisplay = chgDisplay
            End With

        Catch ex As Exception

        End Try

    End Sub
    Private Sub InsertSong(ByVal cmd As VistaDBCommand)
        Try

            With cmd
                'add parameters

                dbConnections.addAllparams(cmd)

                ' Only the date part of the current time is stored as the creation date.
                .Parameters.Add("@CreateDate", VistaDB.VistaDBType.DateTime)
                .Parameters("@CreateDate").Value = Date.Now.Date
                .Parameters.Add("@Identity", VistaDB.VistaDBType.BigInt)
                .Parameters("@Identity").Direction = ParameterDirection.Output


            End With
            setparams(cmd)
            If mbsuccess Then
                If cmd.ExecuteNonQuery() = 1 Then


                    maintSong.SongID = CInt(cmd.Parameters("@Identity").Value)

                    mbsuccess = True

                Else
                    mbsuccess = False
                    ShowMessageBox("Could not insert song", "Unable to insert song", "OK", "")
                End If
            Else
                ' setparams set mbsuccess False, so the message from dbConnections is shown and
                ' nothing is executed.
                gMsgResult = ShowMessageBox(dbConnections.ErrorMessage, getLangMessage("Error"), "OK", "")
            End If


        Catch ex As Exception
            ShowMessageBox(ex.Message, "Error inserting song", "OK", "")
            mbsuccess = False

        End Try

    End Sub
    ''' <summary>
    ''' Each panel fills its own AddSong parameters, then the form sets the display, key and packing
    ''' values; any exception marks the save as failed.
    ''' </summary>
    Private Sub setparams(ByVal cmd As VistaDBCommand)
        Try
            pnlChords.setAddParams(cmd)
            pnlMusic.setAddParams(cmd)
            pnlLyrics.setAddParams(cmd)

            pnlTitles.setAddParams(cmd)
            pnlAuthors.setAddParams(cmd)
            pnlTopics.setAddParams(cmd)
            If CurrentUser.UseBible Then
                pnlBible.setAddParams(cmd)
            End If
            pnlDetails.setAddParams(cmd)

            With cmd
                ' Uses the parameter names set up by dbConnections.addAllparams, so the names must
                ' match there.
                .Parameters("@ppsBoth").Value = CInt(cbappsboth.Text)

                If mbminor = False Then
                    .Parameters("@Minor").Value = 0
                Else
                    .Parameters("@Minor").Value = 1
                End If

                ' UseImage is 1 only when music alone is the display.
                Select Case True
                    Case rbChords.Checked
                        .Parameters("@DefaultDisplay").Value = 0
                        .Parameters("@UseImage").Value = 0
                    Case rbMusic.Checked
                        .Parameters("@DefaultDisplay").Value = 1
                        .Parameters("@UseImage").Value = 1
                    Case rbBoth.Checked
                        .Parameters("@DefaultDisplay").Value = 2
                        .Parameters("@UseImage").Value = 0
                End Select
                ' Computed last, because it reads the pages-per-screen values the panels have just
                ' written into the parameters.
                .Parameters("@ImgToPage").Value = archImgTopage(CInt(.Parameters("@ppsChords").Value), CInt(.Parameters("@ppsMusic").Value), CInt(.Parameters("@ppsBoth").Value), CInt(.Parameters("@DefaultDisplay").Value))
                .Parameters("@SongType").Value = 0
                .Parameters("@MaintDate").Value = DateTime.Now
                .Parameters("@songGUID").Value = maintSong.songGUID
                .Parameters("@publisherID").Value = 0
                .Parameters("@PMboxID").Value = 0
                .Parameters("@SBSong").Value = 0
                .Parameters("@Language").Value = cbaLang.SelectedIndex
                .Parameters("@DisplayHorizontal").Value = 1

            End With
        Catch ex As Exception
            mbsuccess = False
        End Try

    End Sub
    ''' <summary>
    ''' Warns only when the chord sheet has more lines than the user's limit and contains no
    ''' "&lt;page break&gt;" marker; the dialog offers only OK here.
    ''' </summary>
    Private Sub showWarning()
        If pnlChords.rtbSong.Lines.Length > CurrentUser.maxLines And InStr(pnlChords.rtbSong.Text, "<page break>") <= 0 Then
            CheckLines.lblText.Text = getLangMessage("You have entered ") & pnlChords.rtbSong.Lines.Length & getLangMessage(" lines but no page breaks, so your text may appear small on the screen.") & vbCrLf & getLangMessage("Use Page breaks and Pages per screen to improve the appearance of your chord sheet, or use 'Auto pages'.")
            CheckLines.Cancel_Button.Visible = False
            CheckLines.OK_Button.Text = "OK"
            CheckLines.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Saving is ignored while the music worker is busy.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If isthreading() = False Then
            SaveSong()
        End If
    End Sub

    ''' <summary>
    ''' Cancel clears mbSaved when the song list form is loaded; FormClosing then asks about unsaved
    ''' changes as usual.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        If isthreading() = False Then
            If gSelectSongLoaded Then
                mbSaved = False

            End If
            Me.Close()
        End If
    End Sub

End Class
