' Runs a full-screen song display's keyboard handling, its playlist side panel and its title
' search box. FullScreen_KeyDown is the central dispatcher: during annotation editing it only
' zooms, deletes or cancels; otherwise it maps keys to page turning, black or white screens,
' notes, the playlist panel, tempo, audio and transposition, and Escape syncs the SelectSong child
' before closing. setupPL must run first, because it creates the hidden rich text boxes that
' chgNotesSize uses and fills lbPlaylist. The title box and list share the GlobalVar.AutoComplete
' and mbPLfirst flags, which decide when typed text is completed, and mbAddPL decides whether a
' chosen title is queued or shown at once.
Imports System.ServiceModel
Imports Newtonsoft.Json
Imports System.Xml.XPath
Imports System.Xml.Schema

Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index into curPlaylist.SongList; the transpose keys compare that entry's songGUID with
    ''' mySong to choose between startTrans and transposeDisplaySong.
    ''' </summary>
    Public PLIndex As Int32
    ''' <summary>
    ''' Song currently shown here; its AudioPath, songGUID and Notes are read by the audio key,
    ''' transposition and notes revert.
    ''' </summary>
    Public mySong As Song
    ''' <summary>
    ''' Compared with SelectionType values; DisplayPlaylist switches Titles to First_Lines when the
    ''' playlist is empty.
    ''' </summary>
    Public listType As Integer
    ''' <summary>
    ''' Hidden scratch box created in setupPL; chgNotesSize rebuilds the notes RTF through it.
    ''' </summary>
    Dim rtbfNotes As RichTextBoxPrintCtrl
    ''' <summary>
    ''' Hidden, unwrapped and very wide so long lines are not broken; created in setupPL.
    ''' </summary>
    Dim rtbCapo As RichTextBoxPrintCtrl
    Dim curSong As Song
    ''' <summary>
    ''' True means Enter or double-click on a title adds it to the playlist, False means it is
    ''' displayed at once; setupPL starts in add mode.
    ''' </summary>
    Dim mbAddPL As Boolean
    Dim mbEditMode As Boolean
    ''' <summary>
    ''' Zero allows the transpose keys and shows the flat and sharp buttons; any higher value
    ''' disables both.
    ''' </summary>
    Dim intCurDisplay As Integer


    Public Sub FullScreen_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Once Escape has started closing the form, later keystrokes are ignored.
        If mbEscaping Then
            Exit Sub
        End If
        ' A set gCanvas flag swallows exactly one keystroke and is then cleared.
        If GlobalVar.gCanvas Then
            GlobalVar.gCanvas = False
            Exit Sub
        End If

        ' Any key that reaches this point hides the on-screen menu.
        msOnScreen.Visible = False

        Dim f As System.Windows.Forms.Form
        ' The active MDI child's Name selects the page-turn and transposition behaviour below and
        ' which form is synced on Escape.
        f = MDIMain.ActiveMdiChild

        ' In annotation mode keys are left unhandled while text is being edited or a TextBox has
        ' focus, so typing works; otherwise only zoom, delete and cancel act, and every key is
        ' swallowed.
        If picviewer.AnnoteEditing Then
            If mbTextEditing Then
                e.Handled = False
                Exit Sub
            End If
            If TypeOf Me.ActiveControl Is TextBox Then
                e.Handled = False
                Exit Sub
            End If

            If e.KeyCode = Keys.Add Or e.KeyCode = Keys.Oemplus Then
                thispicviewer.ZoomIN()
            End If
            If e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.OemMinus Then
                thispicviewer.ZoomOUT()
            End If
            If e.KeyCode = Keys.Delete Then
                RemoveAnnotation()
            End If
            If e.KeyCode = Keys.Escape Then
                CancelAnnot()
            End If
            e.Handled = True
            Exit Sub
        End If

        Dim i As Int32 = 0
        ' Marked handled up front, so keys that fall into Case Else are swallowed too.
        e.Handled = True

        Dim tKeyCode As Keys = e.KeyCode
        Select Case tKeyCode
            Case Keys.Escape
                mbEscaping = True
                e.Handled = True
                Me.Cursor = Cursors.Default

                ' Returning to SelectSong: its playlist list is refilled from curPlaylist so
                ' changes made here show there, with its mbFirst cleared during the refill and set
                ' back afterwards.
                If f.Name = "SelectSong" Then
                    CType(f, SelectSong).fScreenLoaded = False
                    If lbPlaylist.Items.Count > 0 Then

                        SelectSong.mbFirst = False
                        SelectSong.lbPlaylist.Items.Clear()
                        If curPlaylist.SongList IsNot Nothing Then
                            For i = 0 To curPlaylist.SongList.Count - 1
                                SelectSong.lbPlaylist.Items.Add(curPlaylist.SongList(i).Title)
                            Next
                        End If
                        SelectSong.mbFirst = True
                    End If

                    ' With a playlist active, SelectSong reselects curPlaylist.PLIndex; otherwise
                    ' it reloads its song, and any failure is ignored so closing still happens.
                    If pPlaylist Then ' This is only called from the curPlaylist
                        Try
                            If SelectSong.lbPlaylist.Items.Count > 0 Then
                                SelectSong.lbPlaylist.SelectedIndex = curPlaylist.PLIndex
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    Else
                        If f.Name = "SelectSong" Then
                            CType(f, SelectSong).fScreenLoaded = False
                            Try
                                CType(f, SelectSong).setSong()
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
                ' The form closes whichever MDI child is active.
                Me.Close()
            ' Mouse button key codes are grouped with the arrows; the navigation panel is hidden
            ' first so it does not cover the page.
            Case Keys.Right, Keys.RButton
                If pnlNavContainer.Visible Then showNavigation(False)
                ArrowRight()
            Case Keys.Left, Keys.LButton
                If pnlNavContainer.Visible Then showNavigation(False)
                ArrowLeft()
            Case Keys.B
                BlackScreen()    ' black screen
            Case Keys.W
                WhiteScreen()
            Case Keys.N
                If pnlNavContainer.Visible Then showNavigation(False)
                ShowPerfNotes()
            Case Keys.P
                If pnlNavContainer.Visible Then showNavigation(False)
                ' Viewers are hidden while the panel toggles and pictures resize, then reset to
                ' fit-to-viewer and shown; btnPL_Click runs the same sequence.
                For Each th In Me.Controls
                    If TypeOf th Is GdPicture14.GdViewer Then
                        pb = th
                        pb.Visible = False
                    End If
                Next
                DisplayPlaylist()
                ResizePics()
                For Each th In Me.Controls
                    If TypeOf th Is GdPicture14.GdViewer Then
                        pb = th
                        pb.ZoomMode = GdPicture14.ViewerZoomMode.ZoomModeFitToViewer
                        pb.Visible = True
                    End If
                Next

            Case Keys.T
                ShowTempo()
            Case Keys.A
                ' With the panel hidden and audio enabled, playback of mySong starts; an empty
                ' path ends here; otherwise an existing player toggles, restoring the saved volume
                ' on play and saving the current volume before pause so it persists.
                If pnlPL.Visible = False And GlobalVar.CurrentUser.ShowAudio = True Then
                    PlaySongAudio(mySong.AudioPath)
                ElseIf mySong.AudioPath = "" Then
                    Exit Sub
                Else
                    If AxWindowsMediaPlayer1 IsNot Nothing Then
                        If AxWindowsMediaPlayer1.playState <> WMPLib.WMPPlayState.wmppsPlaying Then
                            AxWindowsMediaPlayer1.settings.volume = CurrentUser.aVolume
                            AxWindowsMediaPlayer1.Ctlcontrols.play()
                        Else
                            CurrentUser.aVolume = AxWindowsMediaPlayer1.settings.volume
                            CurrentUser.saveAudioVolume()
                            AxWindowsMediaPlayer1.Ctlcontrols.pause()
                        End If
                    Else
                        PlaySongAudio(mySong.AudioPath)
                    End If

                End If
                btnPL.Focus()
            Case Keys.M
                ShowTempo()
            Case Keys.Up
                ' With PageTurnUse 1 and SelectSong active, Up moves to the previous song;
                ' otherwise it scrolls up. Down, Space, PageDown and PageUp follow the same
                ' pattern.
                If CurrentUser.PageTurnUse = 1 And f.Name = "SelectSong" Then
                    MoveBack()
                Else
                    ArrowUp()
                End If
            Case Keys.Down
                If CurrentUser.PageTurnUse = 1 And f.Name = "SelectSong" Then
                    MoveOn()
                Else
                    ArrowDown()
                End If
            Case Keys.Space, Keys.PageDown
                e.Handled = True
                If CurrentUser.PageTurnUse = 1 And f.Name = "SelectSong" Then
                    MoveOn()
                Else
                    ArrowDown()
                End If
            Case Keys.PageUp
                If CurrentUser.PageTurnUse = 1 And f.Name = "SelectSong" Then
                    MoveBack()
                Else
                    ArrowUp()
                End If
            Case Keys.OemMinus, Keys.Subtract

                ' Transposition works only from SelectSong with intCurDisplay 0, matching when the
                ' flat and sharp buttons are visible.
                If f.Name = "SelectSong" And intCurDisplay = 0 Then
                    'playlist or titles list?
                    If pPlaylist Then
                        ' If the shown song is the current playlist entry, the playlist
                        ' transposition runs; otherwise only the displayed song is transposed.
                        If mySong.songGUID = curPlaylist.SongList.Item(PLIndex).Details.songGUID Then
                            startTrans(-1)
                        Else
                            transposeDisplaySong(-1)
                        End If
                    Else
                        With CType(f, SelectSong)
                            Try
                                .DisplaySong(.curSong)
                            Catch ex As Exception

                            End Try

                            ' Without a playlist, SelectSong's key combo steps up and wraps to
                            ' index 1, not 0: with RowCount 13, index 12 becomes 1 and index 5
                            ' becomes 6.
                            If .cbachgKey.SelectedIndex = .cbachgKey.DropDownListView.RowCount - 1 Then
                                .cbachgKey.SelectedIndex = 1
                            Else
                                .cbachgKey.SelectedIndex += 1
                            End If
                            ' The song is taken back from SelectSong after its key changed, and
                            ' DisplaySong redraws it here.
                            mySong = .curSong

                        End With
                        DisplaySong()

                    End If
                End If

            Case Keys.Add, Keys.Oemplus
                If f.Name = "SelectSong" And intCurDisplay = 0 Then
                    'playlist or titles list?
                    If pPlaylist Then
                        If mySong.songGUID = curPlaylist.SongList.Item(PLIndex).Details.songGUID Then
                            startTrans(1)
                        Else
                            transposeDisplaySong(1)
                        End If
                    Else
                        With CType(f, SelectSong)
                            Try
                                ' Unlike the minus branch, setSong runs before DisplaySong.
                                .setSong()
                                .DisplaySong(.curSong)
                            Catch ex As Exception

                            End Try

                            ' Plus steps the combo down, wrapping from 0 to RowCount minus 2: with
                            ' RowCount 13, index 0 becomes 11.
                            If .cbachgKey.SelectedIndex = 0 Then
                                .cbachgKey.SelectedIndex = .cbachgKey.DropDownListView.RowCount - 2
                            Else
                                .cbachgKey.SelectedIndex -= 1
                            End If
                            mySong = .curSong
                        End With
                        DisplaySong()

                    End If
                End If

            Case Else
        End Select


    End Sub
    ''' <summary>
    ''' Sets the panel's starting state: add mode, clock text, list source mirrored from SelectSong,
    ''' auto-display and audio checkboxes from the user settings, the hidden rich text boxes, and
    ''' notes at the user's size.
    ''' </summary>
    Public Sub setupPL()
        mbEditMode = False
        mbAddPL = True
        lblClock.Text = FormatDateTime(Now, DateFormat.LongTime).ToString
        If SelectSong.RadioButton1.Checked Then
            RadioButton1.Checked = True
        Else
            RadioButton2.Checked = True
        End If
        If GlobalVar.CurrentUser.AutoPL Then
            chkPLDisplay.Checked = True
        Else
            chkPLDisplay.Checked = False
        End If

        chkAudio.Checked = GlobalVar.CurrentUser.PlayAudio

        rtbCapo = New RichTextBoxPrintCtrl
        With rtbCapo
            .Visible = False
            .WordWrap = False   'allow horisontal scroll bar
            .Width = 5000
            .Height = 2000
        End With

        rtbfNotes = New RichTextBoxPrintCtrl
        With rtbfNotes
            .Visible = False
            .WordWrap = False
            .Width = rtbNotes.Width
            .Height = rtbNotes.Height
        End With


        rtbNotes.Font = New Font(rtbNotes.Font.FontFamily, CurrentUser.nSize)
        rtbNotes.SelectionFont = New Font(rtbNotes.Font.FontFamily, CurrentUser.nSize, FontStyle.Regular)

        If curPlaylist Is Nothing Then
            curPlaylist = New Playlist
            curPlaylist.FromDB = False
        End If
        Dim i As Int32
        ' Titles are appended without clearing lbPlaylist first.
        For i = 0 To curPlaylist.SongList.Count - 1
            lbPlaylist.Items.Add(curPlaylist.SongList(i).Title)
        Next

        ' Names longer than 14 characters become the first 12 plus "..": a 20-character name shows
        ' 12 characters and the dots, while a 14-character name shows whole.
        If CurrentUser.currentLibrary.Length > 14 Then
            TabControl1.TabPages.Item(1).Text = Mid(CurrentUser.currentLibrary.ToString, 1, 12) & ".."
        Else
            TabControl1.TabPages.Item(1).Text = CurrentUser.currentLibrary.ToString
        End If

    End Sub
    ''' <summary>
    ''' Toggles the playlist panel; it does nothing while SongEditor is active, and unsaved notes
    ''' are first saved, or reverted to mySong.Notes and taken out of edit mode.
    ''' </summary>
    Public Sub DisplayPlaylist()

        If MDIMain.ActiveMdiChild.Name = "SongEditor" Then Exit Sub
        If mbEditNotes Then
            If ShowMessageBox(LanguageStrings.getLangMessage("Editing notes! Do you want to save changes?"), LanguageStrings.getLangMessage("Save changes"), LanguageStrings.getLangString("Yes"), LanguageStrings.getLangString("No")) = Windows.Forms.DialogResult.Yes Then
                SaveNotes()
            Else
                If mySong IsNot Nothing Then rtbNotes.Text = mySong.Notes
                EditNotes(False)
            End If
        End If

        Try

            Dim h, w As Int32
            ' Closing stops Timer1, which only runs while the panel is open, and moves the paging
            ' controls to the form's bottom.
            If pnlPL.Visible Then   'close
                pnlPL.Visible = False
                btnPL.Image = My.Resources.Playlistout
                Timer1.Enabled = False
                Try
                    btnPaging.Top = Me.Height - btnPaging.Height
                    lblpaging.Top = Me.Height - lblpaging.Height - 6
                Catch e As Exception

                End Try


            Else    'open
                With pnlPL

                    ' The panel floats at the right when PLMode is off or the form is landscape,
                    ' and docks at the bottom otherwise.
                    If GlobalVar.CurrentUser.PLMode = False Or Me.Width > Me.Height Then
                        .Dock = System.Windows.Forms.DockStyle.None
                        .Width = pw
                        scPL.Orientation = Orientation.Horizontal
                        'PL displayed from right side
                        h = Me.Height - btnPL.Height - btnPaging.Height
                        ' Left edge is the larger of form and panel width minus panel width: a
                        ' 1920-wide form with a 400-wide panel puts it at 1520, and a panel wider
                        ' than the form sits at 0.
                        If Me.Width > .Width Then
                            w = Me.Width
                        Else
                            w = (.Width)
                        End If

                        ' Height is the form height minus the playlist and paging buttons, applied
                        ' only when positive.
                        If h > 0 Then .Height = h
                        .Location = New Point(w - .Width, btnPL.Height)
                        Try
                            btnPaging.Top = Me.Height - btnPaging.Height
                            lblpaging.Top = Me.Height - lblpaging.Height
                        Catch ex As Exception

                        End Try



                        scPL.SplitterDistance = scPL.Height \ 2
                    Else    'PLMode
                        .Dock = Windows.Forms.DockStyle.Bottom
                        .Height = ph
                        scPL.Orientation = Orientation.Vertical
                        Try
                            ' Docked at the bottom, the paging controls are lifted by ph so the
                            ' panel does not cover them.
                            btnPaging.Top = Me.Height - ph - btnPaging.Height
                            lblpaging.Top = Me.Height - ph - lblpaging.Height - 6
                        Catch ex As Exception

                        End Try


                        scPL.SplitterDistance = scPL.Width \ 2
                    End If

                    .Visible = True
                    Timer1.Enabled = True
                    btnPL.Image = My.Resources.Playlisthide

                    ' Opening with a filled playlist syncs the list selection to
                    ' curPlaylist.PLIndex and shows that song, unless mbFirst is set or it is
                    ' already selected.
                    If curPlaylist IsNot Nothing And lbPlaylist.Items.Count > 0 Then
                        If lbPlaylist.SelectedIndex <> curPlaylist.PLIndex And mbFirst = False Then
                            lbPlaylist.SelectedIndex = curPlaylist.PLIndex
                            DisplayPLSong()
                        End If
                    Else
                        If listType = SelectionType.Titles Then   'All Songs
                            listType = SelectionType.First_Lines
                        End If
                    End If
                    If intCurDisplay > 0 Then
                        tsbflat.Visible = False
                        tsbSharp.Visible = False
                    Else
                        tsbflat.Visible = True
                        tsbSharp.Visible = True
                    End If
                End With
            End If


        Catch ex As Exception

        End Try
        ' Focus goes back to the form in both branches, including after an exception swallowed
        ' above.
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Add and display modes highlight the active button in SteelBlue; clicking also acts on the
    ''' selected title at once.
    ''' </summary>
    Private Sub btnAddPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPlaylist.Click
        mbAddPL = True
        btnAddPlaylist.BackColor = Color.SteelBlue
        btnAddPlaylist.ForeColor = Color.White
        btndisplay.BackColor = Color.LightGray
        btndisplay.ForeColor = Color.Black
        AddToPlaylist()
    End Sub

    Private Sub btndisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndisplay.Click
        mbAddPL = False
        btnAddPlaylist.BackColor = Color.LightGray
        btnAddPlaylist.ForeColor = Color.Black
        btndisplay.BackColor = Color.SteelBlue
        btndisplay.ForeColor = Color.White
        DisplayNow()
    End Sub
    Private Sub btnPL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPL.Click
        If pnlNavContainer.Visible Then showNavigation(False)

        For Each th In Me.Controls
            If TypeOf th Is GdPicture14.GdViewer Then
                pb = th
                pb.Visible = False
            End If
        Next
        DisplayPlaylist()
        ResizePics()
        For Each th In Me.Controls
            If TypeOf th Is GdPicture14.GdViewer Then
                pb = th
                pb.ZoomMode = GdPicture14.ViewerZoomMode.ZoomModeFitToViewer
                pb.Visible = True
            End If
        Next
        Me.Focus()
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        setListSource()
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        setListSource()
    End Sub
    ''' <summary>
    ''' Binds lbTitles to SelectSong's titles table or its first-lines table; both use SongID as the
    ''' value, so callers get the same key either way.
    ''' </summary>
    Private Sub setListSource()
        With lbTitles
            If RadioButton1.Checked Then
                .DataSource = SelectSong.DSTitles.Tables(0)
                .DisplayMember = "Title"
                .ValueMember = "SongID"
            Else
                .DataSource = SelectSong.DSFirstLines.Tables(0)
                .DisplayMember = "FirstLine"
                .ValueMember = "SongID"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same as btndisplay_Click.
    ''' </summary>
    Private Sub DisplayNowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayNowToolStripMenuItem.Click
        mbAddPL = False
        btnAddPlaylist.BackColor = Color.LightGray
        btnAddPlaylist.ForeColor = Color.Black
        btndisplay.BackColor = Color.SteelBlue
        btndisplay.ForeColor = Color.White
        DisplayNow()
    End Sub

    Private Sub tbFontUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFontUp.Click
        ' The size buttons do nothing while the notes are blank.
        If Trim(rtbNotes.Text) <> String.Empty Then FontUp()
    End Sub

    Private Sub tbFontDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFontDown.Click
        If Trim(rtbNotes.Text) <> String.Empty Then FontDown()
    End Sub

    ''' <summary>
    ''' Steps by 2 and refuses any result of 36 or more: a size of 34 stays 34, while 32 becomes 34
    ''' and is saved.
    ''' </summary>
    Sub FontUp()
        Dim tsize As Single
        tsize = CurrentUser.nSize + 2
        If tsize >= 36 Then
            Exit Sub
        Else
            CurrentUser.nSize = tsize
            CurrentUser.saveNsize()
            chgNotesSize()
        End If
    End Sub
    ''' <summary>
    ''' A step below 8 is refused, so 8 stays 8, but chgNotesSize still reapplies the current size.
    ''' </summary>
    Sub FontDown()
        Dim tsize As Single
        tsize = CurrentUser.nSize - 2
        If tsize < 8 Then
        Else
            CurrentUser.nSize = tsize
            CurrentUser.saveNsize()
        End If
        chgNotesSize()
    End Sub
    ''' <summary>
    ''' Copies the notes into the hidden box, selects everything, applies the family at the user's
    ''' size and regular style, and copies the RTF back, so bold and italic are replaced; a mixed
    ''' selection has no SelectionFont, so the control's family is used, and any error is ignored.
    ''' </summary>
    Private Sub chgNotesSize()

        Try
            rtbfNotes.Rtf = rtbNotes.Rtf
            rtbfNotes.SelectionStart = 0
            rtbfNotes.SelectionLength = rtbfNotes.TextLength
            rtbfNotes.SelectionFont = New Font(If(rtbNotes.SelectionFont IsNot Nothing, rtbNotes.SelectionFont.FontFamily, rtbNotes.Font.FontFamily), CurrentUser.nSize, FontStyle.Regular)
            rtbNotes.Rtf = rtbfNotes.SelectedRtf
        Catch
        End Try

    End Sub


    Private Sub pbKeyboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbKeyboard.Click
        OpenKeyboard()
    End Sub

    Private Sub lblClock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblClock.Click
        ' Clicking the clock sends a synthetic T key, the same as pressing T.
        Dim ee As KeyEventArgs = New KeyEventArgs(Keys.T)
        FullScreen_KeyDown(Me, ee)
    End Sub

    Private Sub tbTitles_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbtitles.KeyPress
        ' Enter is already acted on in KeyDown, so its character is swallowed here.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub tbtitles_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbtitles.KeyDown

        Dim tKeyCode As Keys = e.KeyCode
        Select Case tKeyCode

            ' Up and Down move the list selection and copy the chosen title into the box through
            ' SelectItem.
            Case Keys.Up
                If lbTitles.SelectedIndex > 0 Then
                    lbTitles.SelectedIndex -= 1
                    SelectItem()
                End If
            Case Keys.Enter, Keys.Return
                e.Handled = True
                ' Enter acts only when the box has text and a title is selected, then selects all
                ' the box text so the next typing replaces it.
                If tbtitles.Text = String.Empty Then
                Else
                    If lbTitles.SelectedItem IsNot Nothing Then
                        If mbAddPL Then
                            AddToPlaylist()
                        Else
                            DisplayNow()
                        End If
                        tbtitles.Select(0, tbtitles.Text.Length)
                    End If
                End If

            Case Keys.Down
                If lbTitles.Items.Count - 1 > lbTitles.SelectedIndex Then
                    lbTitles.SelectedIndex += 1
                    SelectItem()
                End If
            Case Else
                ' Delete and Backspace switch autocomplete off so TextChanged does not complete
                ' the text again after a deletion; any other key switches it back on.
                If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
                    GlobalVar.AutoComplete = False
                Else
                    GlobalVar.AutoComplete = True
                End If
        End Select
    End Sub

    Private Sub SelectItem()
        ' Autocomplete is turned off before the text is set so TextChanged does not search, and it
        ' stays off afterwards.
        GlobalVar.AutoComplete = False
        tbtitles.Text = lbTitles.Text
        tbtitles.Select(0, tbtitles.Text.Length)

    End Sub

    Private Sub tbtitles_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbtitles.TextChanged
        ' Runs only while mbPLfirst is True; lbTitles_SelectedIndexChanged clears it while it
        ' writes the box.
        If mbPLfirst Then
            Dim tbuf As String
            Dim ct As Int32
            Try

                If lbTitles.Items.Count = 0 Then
                    Exit Sub
                End If
                If GlobalVar.AutoComplete And tbtitles.Text <> String.Empty Then
                    tbuf = tbtitles.Text
                    ' Prefix search: typing "Ama" with an entry "Amazing Grace" fills the box with
                    ' the full title and selects "zing Grace", so the next keystroke overwrites
                    ' the suggested tail.
                    ct = lbTitles.FindString(tbtitles.Text.Trim)
                    If ct >= 0 Then
                        ' Autocomplete is off during the assignment so the nested TextChanged does
                        ' not search again.
                        GlobalVar.AutoComplete = False
                        lbTitles.SelectedIndex = ct
                        lbTitles.TopIndex = ct
                        tbtitles.Text = lbTitles.Text
                        GlobalVar.AutoComplete = True
                        tbtitles.Select(tbuf.Length, tbtitles.Text.Length)
                    Else
                        ' Without a match the last character is dropped, which raises TextChanged
                        ' again and retries with the shorter prefix: "Amx" becomes "Am".
                        tbtitles.Text = Mid(tbtitles.Text, 1, tbtitles.Text.Length - 1)
                        Exit Sub
                    End If
                End If

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End If
    End Sub

    Private Sub lbtitles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbTitles.DoubleClick
        ' Double-click acts like Enter: queue or display according to mbAddPL.
        If lbTitles.SelectedItem Is Nothing Then
        Else
            If mbAddPL Then
                AddToPlaylist()
            Else
                DisplayNow()
            End If
        End If
    End Sub

    Private Sub tbTitles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbtitles.Click
        ' Clicking an empty box selects the first title when nothing is selected; otherwise the
        ' prefix search runs again and selects the whole text, and no match clears the list
        ' selection.
        If tbtitles.Text.Trim = String.Empty Then
            If lbTitles.Items.Count > 0 Then
                If lbTitles.SelectedIndex < 0 Then
                    lbTitles.SelectedIndex = 0
                End If
            End If
        Else
            Dim ct As Int32
            ct = lbTitles.FindString(tbtitles.Text.Trim)
            If ct >= 0 Then
                GlobalVar.AutoComplete = False
                lbTitles.SelectedIndex = ct
                lbTitles.TopIndex = ct
                tbtitles.Text = lbTitles.Text
                GlobalVar.AutoComplete = True
                tbtitles.Select(0, tbtitles.Text.Length)
            Else
                lbTitles.SelectedIndex = -1
            End If
        End If
    End Sub

    Private Sub lbTitles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lbTitles.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter, Keys.Return
                e.Handled = True
                ' Enter in the list acts only when a title is selected.
                If lbTitles.SelectedIndex < 0 Then
                Else
                    If mbAddPL Then
                        AddToPlaylist()
                    Else
                        DisplayNow()
                    End If
                End If
        End Select
    End Sub

    Private Sub lbTitles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbTitles.SelectedIndexChanged
        ' mbPLfirst is cleared while the text is copied so TextChanged skips its completion.
        mbPLfirst = False
        tbtitles.Text = lbTitles.Text
        mbPLfirst = True
    End Sub

End Class
