Imports System.IO
Imports VistaDB.Provider

Partial Public Class SelectSong
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exports the current playlist's songs through the ExportPLsongs dialog, which receives a new
    ''' xmlIO, a freshly emptied temp work folder, the chosen target file and the playlist ID.
    ''' </summary>
    Private Sub PL_createPMzip()
        If curPlaylist Is Nothing Then Exit Sub

        ' A playlist not loaded from the database is saved first; if it still has no name
        ' afterwards the export is abandoned.
        If curPlaylist.FromDB = False Then
            savePL()
        End If
        If curPlaylist.PlaylistName = "" Then
            Exit Sub
        End If
        Dim oDialog As New SaveFileDialog
        oDialog.Title = "Export Playlist songs"
        oDialog.Filter = "PMzip|*.pmz5"
        oDialog.RestoreDirectory = True
        oDialog.OverwritePrompt = True
        If oDialog.ShowDialog() = DialogResult.OK Then
            Dim frm As New ExportPLsongs
            With frm
                .backupXML = New xmlIO
                Try
                    ' The work folder name is "PlaylistSongs" plus the date as dd_MM_yyyy, a space
                    ' and TimeString with its colons replaced by underscores, because colons are
                    ' not allowed in Windows folder names.
                    .backupXML.backupFolder = Path.GetTempPath & "PlaylistSongs" & Format(DateTime.Today, "dd_MM_yyyy") & " " & Replace(TimeString, ":", "_")
                    ' Any folder left from an export in the same second is deleted with its
                    ' contents, so the export always starts from an empty folder; the next line
                    ' recreates it.
                    If My.Computer.FileSystem.DirectoryExists(.backupXML.backupFolder) Then My.Computer.FileSystem.DeleteDirectory(.backupXML.backupFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    If Not My.Computer.FileSystem.DirectoryExists(.backupXML.backupFolder) Then My.Computer.FileSystem.CreateDirectory(.backupXML.backupFolder)

                    .backupXML.backupZipFolder = oDialog.FileName
                    ' zipFunctions.curZipFile is shared state, so it has to point at the chosen
                    ' file before the export dialog runs.
                    zipFunctions.curZipFile = .backupXML.backupZipFolder
                    frm.PLID = curPlaylist.PLID
                    .ShowDialog()
                Catch ex As Exception
                    ' Errors from the folder setup or the dialog are reported here; the dialog is
                    ' still disposed afterwards.
                    gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
                End Try
            End With
            frm.Dispose()
            frm = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Exports the current playlist as XML, with the same save-first and name checks as the package
    ''' export.
    ''' </summary>
    Private Sub tsExportPL_Click(sender As Object, e As EventArgs) Handles tsExportPL.Click
        If curPlaylist Is Nothing Then Exit Sub

        If curPlaylist.FromDB = False Then
            savePL()
        End If
        If curPlaylist.PlaylistName = "" Then
            Exit Sub
        End If
        Dim f As New SaveFileDialog
        Try
            With f
                .Title = "Export Playlist"
                .Filter = "VeldaRa Playlist|*.xml"
                ' Unlike the package export, RestoreDirectory is False, so the process working
                ' directory may move to the folder the user picks.
                .RestoreDirectory = False
                If .ShowDialog() = DialogResult.OK Then
                    Dim oxml As New xmlIO
                    oxml.exportPL(curPlaylist.PLID, f.FileName)
                    ' exportPL reports failure through SaveValid and curError rather than by
                    ' throwing, so this check is needed alongside the Catch.
                    If Not oxml.SaveValid Then gMsgResult = ShowMessageBox(oxml.curError, getLangMessage("Error"), "OK", "")
                End If
            End With
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
    End Sub

    Private Sub tsbRefreshPL_Click(sender As Object, e As EventArgs) Handles tsbRefreshPL.Click
        refreshPlaylists()
    End Sub

    ''' <summary>
    ''' Stores the capo-chords flag on the working object and on its stored copy, then resets intImg
    ''' to 1 and redraws.
    ''' </summary>
    Private Sub chkCapo_CheckedChanged(sender As Object, e As EventArgs) Handles chkCapo.CheckedChanged
        If mbFirst Then
            If mbPlaylist Then
                curPLSong.PLDisplayCapoChords = chkCapo.Checked
                curPlaylist.SongList(curPlaylist.SongList.IndexOf(curPLSong)).PLDisplayCapoChords = chkCapo.Checked
            Else
                curSong.DisplayCapoChords = chkCapo.Checked
                CType(curSongs(CStr(curSong.SongID)), Song).DisplayCapoChords = chkCapo.Checked
            End If
            intImg = 1
            setPictureBoxes()
        End If
    End Sub
    ''' <summary>
    ''' Turns a transposition value into a capo fret: a negative value uses its magnitude and a
    ''' positive one counts down from 12. For example, -3 gives "Fret 3", +2 gives "Fret 10" and 0
    ''' gives "Fret 0".
    ''' </summary>
    Private Sub setFret(ByVal intT As Integer)
        lblFret.Text = ""
        Dim intFret As Integer = intT
        If intFret < 0 Then
            intFret = intFret * -1
        ElseIf intFret > 0 Then
            intFret = 12 - intFret
        End If
        lblFret.Text = "Fret " & CStr(intFret)
    End Sub

    Private Sub cbaCapoKey_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbaCapoKey.SelectedIndexChanged
        If mbFirst Then
            ' The label is cleared before the index check, so it is left empty when the combo is
            ' cleared.
            lblFret.Text = ""
            If cbaCapoKey.SelectedIndex < 0 Then Exit Sub

            If mbPlaylist Then
                ' getTransVal recalculates from the new TransposeKey, and setCapoDisplayText
                ' rebuilds the capo text from the display text. The key and both texts are then
                ' copied to the stored playlist entry.
                curPLSong.PLCapoKey.TransposeKey = cbaCapoKey.SelectedItem
                curPLSong.PLCapoKey.getTransVal()
                setCapoDisplayText(curPLSong.PLDisplayText)
                curPlaylist.SongList(curPlaylist.SongList.IndexOf(curPLSong)).PLCapoKey.TransposeKey = cbaCapoKey.SelectedItem
                curPlaylist.SongList(curPlaylist.SongList.IndexOf(curPLSong)).PLDisplayText = curPLSong.PLDisplayText
                curPlaylist.SongList(curPlaylist.SongList.IndexOf(curPLSong)).PLCapoDisplayText = curPLSong.PLCapoDisplayText
                ' Redraws only when capo chords are shown, since otherwise the visible pages do
                ' not change.
                If curPLSong.PLDisplayCapoChords Then
                    intImg = 1
                    setPictureBoxes()
                End If
            Else
                ' The same sequence as the playlist branch, applied to curSong and its cached
                ' copy.
                curSong.CapoKey.TransposeKey = cbaCapoKey.SelectedItem
                curSong.CapoKey.getTransVal()
                setCapoDisplayText(curSong.DisplayText)
                CType(curSongs(CStr(curSong.SongID)), Song).CapoKey.TransposeKey = cbaCapoKey.SelectedItem
                CType(curSongs(CStr(curSong.SongID)), Song).DisplayText = curSong.DisplayText
                CType(curSongs(CStr(curSong.SongID)), Song).CapoDisplayText = curSong.CapoDisplayText
                If curSong.DisplayCapoChords Then
                    intImg = 1
                    setPictureBoxes()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a new, maximised MDI SongEditor holding a copy of curSong, copied field by field.
    ''' SongID 0 and mbDuplicate mark it as a new song, and this form is hidden while the editor is
    ''' shown.
    ''' </summary>
    Public Sub CreateDuplicate()
        If curSong Is Nothing Then Exit Sub
        MDIMain.StatusStrip.Items(0).Text = "Status:"
        MDIMain.StatusStrip.Items(1).Text = getLangMessage("Please wait ...")
        Me.Cursor = Cursors.WaitCursor
        Dim f As New SongEditor
        f.Text = "Add new song"
        f.MdiParent = MDIMain
        f.maintSong = New Song

        f.maintSong.MusicKey = curSong.MusicKey


        f.maintSong.SongID = 0
        f.maintSong.fSize = 12
        f.maintSong.SongKey.CurrentKey = curSong.SongKey.CurrentKey
        f.maintSong.SongKey.OriginalKey = curSong.SongKey.OriginalKey
        ' The capo's transpose key is taken from the song's current key, not from the source
        ' capo's transpose key.
        f.maintSong.CapoKey.TransposeKey = curSong.SongKey.CurrentKey
        f.maintSong.CapoKey.CurrentKey = curSong.CapoKey.CurrentKey
        f.maintSong.DisplayCapoChords = curSong.DisplayCapoChords
        f.maintSong.AudioPath = curSong.AudioPath
        f.maintSong.Melody = curSong.Melody
        ' The song text comes from the hidden rich text box holding the displayed song rather than
        ' from curSong.SongFile.
        f.maintSong.SongFile = rtbHidden.Rtf
        f.maintSong.Notes = curSong.Notes
        f.maintSong.ppsMusic = curSong.ppsMusic
        f.maintSong.defaultDisplay = curSong.curDisplay
        f.maintSong.curDisplay = curSong.curDisplay
        f.maintSong.EnglishMusicKey = curSong.EnglishMusicKey
        ' Parts are reloaded from the song ID. The images are taken only when at least one part
        ' exists, looked up by PartID converted to a string key.
        f.maintSong.PMParts = getAllSongParts(curSong.SongID)
        f.maintSong.PartID = curSong.PartID
        If f.maintSong.PMParts.Count > 0 Then f.maintSong.Images = CType(f.maintSong.PMParts(f.maintSong.PartID.ToString), PMPart)
        f.maintSong.ppsBoth = curSong.ppsBoth
        f.maintSong.ppsChords = curSong.ppsChords
        f.maintSong.Tempo = curSong.Tempo
        f.maintSong.Author = curSong.Author
        f.maintSong.CopyInfo = curSong.CopyInfo
        f.maintSong.LyricsFile = curSong.LyricsFile
        f.maintSong.Lyrics = curSong.Lyrics
        f.maintSong.FirstLine = curSong.FirstLine
        f.maintSong.MusicKey = curSong.MusicKey
        f.maintSong.sLanguage = curSong.sLanguage
        f.mbDuplicate = True
        f.WindowState = FormWindowState.Maximized
        Dim t As Integer
        f.mbEdit = False
        f.mbEditTags = False
        ' Topics, authors, Bible references, libraries and links are copied into new objects, so
        ' list edits in the duplicate do not change the original's entries. Array fields such as
        ' ImageBytes are assigned, so the array itself is shared.
        If curSong.Topics.Count > 0 Then
            Dim mtopic As Topic
            For t = 0 To curSong.Topics.Count - 1
                mtopic = New Topic
                mtopic.TopicID = curSong.Topics(t).TopicID
                mtopic.TopicDesc = curSong.Topics(t).TopicDesc
                f.maintSong.Topics.Add(mtopic)
            Next
        End If
        f.maintSong.SBsong = False
        If curSong.mySongAuthors.Count > 0 Then
            Dim tAuthor As Author
            For t = 0 To curSong.mySongAuthors.Count - 1
                tAuthor = New Author
                tAuthor.AuthorID = curSong.mySongAuthors(t).AuthorID
                tAuthor.AuthorName = curSong.mySongAuthors(t).AuthorName
                tAuthor.Forename = curSong.mySongAuthors(t).Forename
                tAuthor.Surname = curSong.mySongAuthors(t).Surname
                f.maintSong.mySongAuthors.Add(tAuthor)
            Next
        End If
        If curSong.mySongBiblerefs.Count > 0 Then
            Dim tBible As Bible
            For t = 0 To curSong.mySongBiblerefs.Count - 1
                tBible = New Bible
                tBible.BookID = curSong.mySongBiblerefs(t).BookID
                tBible.BookDesc = curSong.mySongBiblerefs(t).BookDesc
                tBible.Chapter = curSong.mySongBiblerefs(t).Chapter
                tBible.Verses = curSong.mySongBiblerefs(t).Verses
                tBible.BibleString = curSong.mySongBiblerefs(t).BibleString
                f.maintSong.mySongBiblerefs.Add(tBible)
            Next
        End If
        If curSong.mySongLibraries.Count > 0 Then
            Dim mtlibrary As Library
            For t = 0 To curSong.mySongLibraries.Count - 1
                mtlibrary = New Library
                mtlibrary.BookName = curSong.mySongLibraries(t).BookName
                mtlibrary.LibName = curSong.mySongLibraries(t).LibName
                mtlibrary.librarySongNo = curSong.mySongLibraries(t).librarySongNo
                f.maintSong.mySongLibraries.Add(mtlibrary)
            Next
        End If

        If curSong.SLinks.Count > 0 Then
            Dim iL As LinkIcon
            For t = 0 To curSong.SLinks.Count - 1
                iL = New LinkIcon
                iL.iconID = curSong.SLinks(t).iconID
                iL.iconGUID = curSong.SLinks(t).iconGUID
                iL.ImageBytes = curSong.SLinks(t).ImageBytes
                iL.LinkName = curSong.SLinks(t).LinkName
                iL.LinkURL = curSong.SLinks(t).LinkURL
                iL.canEditSongLink = curSong.SLinks(t).canEditSongLink
                f.maintSong.SLinks.Add(iL)
            Next
        End If
        f.maintSong.ppsMusic = curSong.ppsMusic
        f.WindowState = FormWindowState.Maximized
        f.strCurrentNodeName = "nodeTitles"
        ' mbFirst is False while this form hides and the editor shows, so selection events raised
        ' meanwhile do not reload a song. It is restored even if Show fails.
        mbFirst = False
        Try
            Me.Hide()
            f.Show()
        Catch ex As Exception
            ShowMessageBox(getLangMessage("Error loading") & ex.Message, getLangMessage("Error"), "OK", "")
        End Try


        mbFirst = True
        f = Nothing
        Me.Cursor = Cursors.Default
        ' Resets the status bar text set at the start to either the song status or the general
        ' status.
        If curSong IsNot Nothing Then setSongStatus(curSong) Else MDIMain.SetStatus()

    End Sub

    Private Sub mnuCreateDuplicate_Click(sender As Object, e As EventArgs) Handles mnuCreateDuplicate.Click
        CreateDuplicate()
    End Sub

    Private Sub mnuPrintSong_Click(sender As Object, e As EventArgs) Handles tsPrintSong.Click
        ' Printing works from the playlist selection, so nothing happens without one.
        If lbPlaylist.SelectedItem Is Nothing Then
            showInfoMessage(getLangPLMsg("No playlist song selected") & "!", getLangPLMsg("No playlist song selected"), "OK", "")
            Exit Sub
        End If
        MDIMain.PrintPreview()
    End Sub
    ''' <summary>
    ''' Writes curSong.curDisplay to the database as DefaultDisplay, with useimage set to 1 only
    ''' when the display is 1 (music), then copies it to defaultDisplay. Callers compare the two, so
    ''' a successful write stops further writes. Any failure is swallowed and leaves defaultDisplay
    ''' unchanged, so the next switch tries again.
    ''' </summary>
    Private Sub chgDisplay()
        'set default display in database
        If curSong Is Nothing Then Exit Sub
        Using dbCon As New VistaDBConnection(dbConnections.curConString)
            Try
                dbCon.Open()
                Dim dbCMD As New VistaDBCommand
                dbCMD.Connection = dbCon
                dbCMD.CommandType = CommandType.Text
                Dim intImg As Integer = 0
                If curSong.curDisplay = 1 Then intImg = 1

                With curSong
                    dbCMD.CommandText = "Update songs  set useimage = @useimage, DefaultDisplay = @DefaultDisplay where songID = @songID"
                    dbCMD.Parameters.AddWithValue("@useimage", intImg)
                    dbCMD.Parameters.AddWithValue("@DefaultDisplay", .curDisplay)
                    dbCMD.Parameters.AddWithValue("@songID", .SongID)
                End With
                dbCMD.ExecuteNonQuery()

                curSong.defaultDisplay = curSong.curDisplay
                Me.Cursor = Cursors.Default
                dbCon.Close()
            Catch ex As Exception

            End Try

        End Using

    End Sub
    ''' <summary>
    ''' Saves the three pps values of curSong to the songs row, with a combined imgtopage value.
    ''' mbchg is cleared even when the update fails silently.
    ''' </summary>
    Private Sub chgpps()
        If curSong Is Nothing Then Exit Sub
        Using dbCon As New VistaDBConnection(dbConnections.curConString)
            Try
                dbCon.Open()
                Dim dbCMD As New VistaDBCommand
                dbCMD.Connection = dbCon
                dbCMD.CommandType = CommandType.Text
                Dim intImgT As Integer = 0
                With curSong
                    ' Packs ppsBoth, ppsChords and ppsMusic as two-digit fields. For example, 2, 1
                    ' and 4 become "020104", stored as 20104.
                    intImgT = CInt(Format(.ppsBoth, "00") & Format(.ppsChords, "00") & Format(.ppsMusic, "00"))
                    dbCMD.CommandText = "Update songs  set imgtopage = @imgtopage, ppsChords = @ppsChords, ppsMusic = @ppsMusic, ppsBoth = @ppsBoth where songID = @songID"
                    dbCMD.Parameters.AddWithValue("@imgtopage", intImgT)
                    dbCMD.Parameters.AddWithValue("@ppsChords", .ppsChords)
                    dbCMD.Parameters.AddWithValue("@ppsMusic", .ppsMusic)
                    dbCMD.Parameters.AddWithValue("@ppsBoth", .ppsBoth)
                    dbCMD.Parameters.AddWithValue("@songID", .SongID)
                End With
                dbCMD.ExecuteNonQuery()
                Me.Cursor = Cursors.Default

                dbCon.Close()
            Catch ex As Exception

            End Try
        End Using
        mbchg = False
    End Sub
    Private Sub btnChords_Click(sender As Object, e As EventArgs) Handles btnChords.Click
        setButtonChords()

    End Sub
    ''' <summary>
    ''' Selects the chords view, display 0. The music and both buttons are shown as available only
    ''' when the song has images; parts are loaded first if PMParts is Nothing. When mbFirst is set,
    ''' the choice is recorded, the pages are redrawn and the key and capo controls are refreshed.
    ''' </summary>
    Public Sub setButtonChords()
        btnChords.Enabled = True
        If curSong IsNot Nothing Then
            If curSong.PMParts Is Nothing Then checkSongParts(curSong)
            If curSong.Images.Count > 0 Then
                btnscolour(btnMusic, True)
                btnscolour(btnBoth, True)
            Else
                btnscolour(btnMusic, False)
                btnscolour(btnBoth, False)
            End If

        Else
            btnscolour(btnMusic, False)
            btnscolour(btnBoth, False)
        End If
        btnChords.BackColor = Color.SteelBlue
        btnChords.ForeColor = Color.White
        If mbFirst Then
            If curSong IsNot Nothing Then
                intCurDisplay = 0
                If mbPlaylist Then
                    curPLSong.PLcurDisplay = 0
                    curPLSong.PLdefaultDisplay = 0
                    ' The stored playlist entry is found by the playlist list box's selected
                    ' index, so that index must match the entry in SongList.
                    curPlaylist.SongList(lbPlaylist.SelectedIndex).PLdefaultDisplay = 0
                    curPlaylist.SongList(lbPlaylist.SelectedIndex).PLcurDisplay = 0
                    ' mbChangePlaylist marks the playlist as changed in place of a database write.
                    mbChangePlaylist = True
                Else
                    curSong.curDisplay = 0
                    CType(curSongs(CStr(curSong.SongID)), Song).curDisplay = 0
                    ' Only the song's default display is saved immediately, and only when it
                    ' differs from the stored one.
                    If curSong.curDisplay <> curSong.defaultDisplay Then chgDisplay()
                End If
                setcbopps(curSong, intCurDisplay)
                ' mbloadAnnots is False only during the redraw and is set back right after.
                mbloadAnnots = False
                intImg = 1
                setPictureBoxes()
                mbloadAnnots = True
                setChgKey(curSong.SongKey)
                setCapoKey()
            End If
        End If
    End Sub

    Private Sub btnMusic_Click(sender As Object, e As EventArgs) Handles btnMusic.Click
        setButtonMusic()
    End Sub
    ''' <summary>
    ''' Selects the music view, display 1. Chords and both are offered only when the hidden song
    ''' text is not empty; the mode is recorded the same way as in setButtonChords.
    ''' </summary>
    Public Sub setButtonMusic()
        btnMusic.Enabled = True
        btnMusic.BackColor = Color.SteelBlue
        btnMusic.ForeColor = Color.White
        If rtbHidden.Text <> "" Then
            btnscolour(btnChords, True)
            btnscolour(btnBoth, True)
        Else
            btnscolour(btnChords, False)
            btnscolour(btnBoth, False)

        End If
        If mbFirst AndAlso curSong IsNot Nothing Then


            intCurDisplay = 1
            If mbPlaylist Then
                curPLSong.PLdefaultDisplay = 1
                curPlaylist.SongList(lbPlaylist.SelectedIndex).PLdefaultDisplay = 1
                curPLSong.PLcurDisplay = 1
                curPlaylist.SongList(lbPlaylist.SelectedIndex).PLcurDisplay = 1
                mbChangePlaylist = True
            Else
                curSong.curDisplay = 1
                CType(curSongs(CStr(curSong.SongID)), Song).curDisplay = 1
                If curSong.curDisplay <> curSong.defaultDisplay Then chgDisplay()
            End If
            intImg = 1
            setcbopps(curSong, 1)
            setPictureBoxes()
        End If
    End Sub
    Private Sub btnBoth_Click(sender As Object, e As EventArgs) Handles btnBoth.Click
        setButtonBoth()
    End Sub
    ''' <summary>
    ''' Selects the combined view, display 2. Both other buttons are always shown as available here,
    ''' whatever content the song has.
    ''' </summary>
    Private Sub setButtonBoth()

        btnscolour(btnChords, True)
        btnscolour(btnMusic, True)
        btnBoth.BackColor = Color.SteelBlue
        btnBoth.ForeColor = Color.White
        btnBoth.Enabled = True
        If mbFirst AndAlso curSong IsNot Nothing Then
            intCurDisplay = 2
            If mbPlaylist Then
                curPLSong.PLdefaultDisplay = 2
                curPlaylist.SongList(lbPlaylist.SelectedIndex).PLdefaultDisplay = 2
                curPLSong.PLcurDisplay = 2
                curPlaylist.SongList(lbPlaylist.SelectedIndex).PLcurDisplay = 2
                mbChangePlaylist = True
            Else
                curSong.curDisplay = 2
                CType(curSongs(CStr(curSong.SongID)), Song).curDisplay = 2
                If curSong.curDisplay <> curSong.defaultDisplay Then chgDisplay()
            End If
            mbloadAnnots = False
            intImg = 1
            setcbopps(curSong, 2)
            setPictureBoxes()
            mbloadAnnots = True
            setChgKey(curSong.SongKey)
            setCapoKey()

        End If
    End Sub
    Private Sub btnSharpFlat_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnFlat.Click
        ' btnFlat rebuilds the transposition list using flats; btnSharp uses sharps.
        If curSong IsNot Nothing AndAlso mbFirst Then toggleList(True)
    End Sub
    ''' <summary>
    ''' Rebuilds the 13-entry transposition combo list after switching the song key between flat
    ''' (pflat True) and sharp spelling. Exceptions are swallowed, and the drop-down view is made
    ''' visible in every case.
    ''' </summary>
    Private Sub toggleList(ByVal pflat As Boolean)
        Try
            Dim tkey As SongKey = curSong.SongKey
            tkey.keyFlat = pflat

            ' In minor keys, the white keys C, F and G (Do, Fa and Sol) have their spelling
            ' changed with chgFlat when their flat state differs from the one requested.
            If curSong.SongKey.Minor Then
                If Not tkey.isFlat(tkey.CurrentKey) = pflat And tkey.isWhite(tkey.CurrentKey) Then
                    Select Case curSong.SongKey.CurrentKey
                        Case "C", "F", "G", "Do", "Fa", "Sol"
                            tkey.chgFlat(tkey.CurrentKey)
                    End Select
                End If
                If Not tkey.isFlat(tkey.TransposeKey) = pflat And tkey.isWhite(tkey.TransposeKey) Then
                    Select Case tkey.TransposeKey
                        Case "C", "F", "G", "Do", "Fa", "Sol"
                            tkey.chgFlat(tkey.TransposeKey)
                    End Select
                End If
            End If

            ' A black current key with the wrong spelling is swapped for its enharmonic equivalent
            ' unless transIndex is 6, but chgFlat runs either way. The transpose key is swapped
            ' only when transIndex is not 6 and it differs from the current key.
            If Not tkey.isFlat(tkey.CurrentKey) = pflat And Not tkey.isWhite(tkey.CurrentKey) Then
                If Not transIndex = 6 Then
                    tkey.CurrentKey = tkey.enharmonicEquivalent(tkey.CurrentKey)
                End If
                tkey.chgFlat(tkey.CurrentKey)
            End If
            If Not tkey.isFlat(tkey.TransposeKey) = pflat And Not tkey.isWhite(tkey.TransposeKey) And Not transIndex = 6 Then
                If Not tkey.TransposeKey = tkey.CurrentKey Then

                    tkey.TransposeKey = tkey.enharmonicEquivalent(tkey.TransposeKey)
                    tkey.chgFlat(tkey.TransposeKey)
                End If
            End If
            Dim currIndex As Integer = cbachgKey.SelectedIndex
            Dim cbatransList As List(Of String) = New List(Of String)
            Dim i As Integer = 0
            ' Entries run from +6 down to -6, so list position 0 is +6, position 6 is the "0
            ' (original key)" entry and position 12 is -6. Each other entry names the key that
            ' Transpose reaches from the current key, for example "+2 (key)".
            For ii As Integer = 6 To -6 Step -1
                If ii = 0 Then
                    cbatransList.Add("0 (" & tkey.OriginalKey.ToString & ")")
                Else
                    tkey.Transpose(tkey.CurrentKey, CShort(ii))
                    If ii > 0 Then
                        cbatransList.Add("+" & ii.ToString & " (" & tkey.AllKeys(tkey.TransKeyPos).ToString & ")")
                    Else
                        cbatransList.Add(ii.ToString & " (" & tkey.AllKeys(tkey.TransKeyPos).ToString & ")")

                    End If
                End If
                i += 1
            Next
            cbachgKey.DataSource = cbatransList
            ' Setting DataSource resets the selection, so the previous position is restored by
            ' index. The list length is always 13, so the index stays valid.
            If currIndex >= 0 Then
                cbachgKey.SelectedIndex = currIndex
                cbachgKey.SelectedItem = cbatransList(currIndex)
            End If
            tkey = Nothing
        Catch ex As Exception
        End Try
        cbachgKey.DropDownListView.Visible = True

    End Sub
    Private Sub btnSharp_Click(sender As Object, e As EventArgs) Handles btnSharp.Click
        If curSong IsNot Nothing AndAlso mbFirst Then
            toggleList(False)
        End If
    End Sub

    Private Sub btnMelHelp_Click(sender As Object, e As EventArgs) Handles btnMelHelp.Click
        melodyhelp()
    End Sub

    ''' <summary>
    ''' In playlist mode, clicking the index row of the song already loaded only leaves playlist
    ''' mode. It sets CurrentTitle and clears the other lists without reloading, because mbFirst is
    ''' False while their selections are cleared.
    ''' </summary>
    Private Sub lbIndex_Click(sender As Object, e As EventArgs) Handles lbIndex.Click
        If mbPlaylist Then
            Try
                If curSong IsNot Nothing AndAlso (curSong.SongID = lbIndex.SelectedValue And Not gChgLib And Not mbCleared) Then
                    mbFirst = False
                    curSong.CurrentTitle = lbIndex.Text

                    lbPlaylist.ClearSelected()
                    mbPlaylist = False
                    lbSearch.ClearSelected()
                    lbTitles.ClearSelected()
                    MDIMain.enableEditbuttons(True)
                    mbFirst = True
                End If
            Catch ex As Exception

            End Try
            ' Playlist mode is cleared whether or not the same-song case applied.
            mbPlaylist = False
        End If
    End Sub

    Private Sub lbIndex_DoubleClick(sender As Object, e As EventArgs) Handles lbIndex.DoubleClick
        ' DoEvents lets the selection change from the click finish loading the song before it is
        ' added to the playlist.
        Application.DoEvents()
        If lbIndex.SelectedItem IsNot Nothing Then AddToPlaylist()
    End Sub

    Private Sub lbIndex_KeyDown(sender As Object, e As KeyEventArgs) Handles lbIndex.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter '13
                e.Handled = True
                ' Keys.Enter adds the selected index song to the playlist, but only when a song is
                ' loaded.
                If lbIndex.SelectedIndex >= 0 AndAlso curSong IsNot Nothing Then AddToPlaylist()
        End Select
    End Sub

    Private Sub lbIndex_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbIndex.SelectedIndexChanged
        If lbIndex.SelectedIndices.Count = 0 Then Exit Sub
        If mbFirst And lbIndex.SelectedIndex >= 0 Then
            ' A row for the song already loaded, such as another of its titles, only updates
            ' CurrentTitle; any other row hides the notes window and loads the song.
            If curSong IsNot Nothing AndAlso (curSong.SongID = lbIndex.SelectedValue And Not gChgLib And Not mbCleared) Then
                curSong.CurrentTitle = lbIndex.Text
            Else
                HideNotesWindow()
                getIndexSong()
            End If
        End If


    End Sub
    ''' <summary>
    ''' Loads the song for the selected index row by putting its DataRow in curRow and calling
    ''' setSong, or clears the details and sets intIndex to -1 when nothing is selected. It always
    ''' leaves playlist mode first.
    ''' </summary>
    Public Sub getIndexSong()

        If mbPlaylist = False And fScreenLoaded = False Then
            ' checkcurDisplay runs only when not coming from playlist mode and while fScreenLoaded
            ' is False.
            If lbIndex.SelectedIndex >= 0 Then checkcurDisplay()
        End If

        mbPlaylist = False
        lbPlaylist.ClearSelected()
        If lbIndex.SelectedIndex >= 0 Then
            Dim tRow As DataRow = DirectCast(Me.lbIndex.Items(Me.lbIndex.SelectedIndex), System.Data.DataRowView).Row
            curRow = tRow
            setSong()
            intIndex = lbIndex.SelectedIndex

        Else
            intIndex = -1
            ClearSongDetails()
        End If
        If lbIndex.Items.Count = 0 Then
            ' The context menu is usable only while the index list has rows.
            ContextMenuStrip1.Enabled = False
        Else
            ContextMenuStrip1.Enabled = True
        End If
    End Sub

    Private Sub txtCopyright_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCopyright.KeyDown
        ' Keys.Enter and Keys.Return are the same key code, so either test matches Enter.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            ' With more than four characters and existing results, Enter adds the selected result
            ' to the playlist and selects the text for the next entry, or refreshes the search
            ' when no result is selected. With four or fewer characters it runs
            ' searchCopyright(True).
            If txtCopyright.Text.Length > 4 Then

                If lbSearch.Items.Count > 0 Then
                    If lbSearch.SelectedIndex >= 0 Then

                        If curSong IsNot Nothing Then
                            AddToPlaylist()
                            txtCopyright.Select(0, txtCopyright.Text.Length)
                        End If
                    Else
                        RefreshSearch()
                    End If
                End If
            Else
                searchCopyright(True)
            End If
            ' SuppressKeyPress stops the Enter key from also reaching the text box.
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtCopyright_TextChanged(sender As Object, e As EventArgs) Handles txtCopyright.TextChanged
        mbPlaylist = False
        ' Checking rbCopy raises its CheckedChanged handler, which runs searchCopyright(False)
        ' when tab 1 is selected; if it was already checked, the search runs directly. Either way
        ' the search runs at most once.
        If Not rbCopy.Checked Then
            rbCopy.Checked = True
        Else
            searchCopyright(False)

        End If
    End Sub

    Private Sub rbCopy_CheckedChanged(sender As Object, e As EventArgs) Handles rbCopy.CheckedChanged
        If rbCopy.Checked And tcSongs.SelectedIndex = 1 Then
            searchCopyright(False)
        End If
    End Sub

End Class
