' Writes song and playlist data, passed in as DataSet rows, into the local VistaDB database for
' the PMboxIntegration form. The writes run under BackgroundWorker1, which can cancel them.
' DuplicateDate looks up an existing song by GUID and sets dupSongID, the row that InsertSong's
' update path rewrites. InsertSong calls the add or update stored procedure with parameters filled
' by setparams, then rebuilds the song's child records, all inside one transaction. The shared
' fields mbSuccess and errmessage carry each step's outcome, and the transaction commits only
' while mbSuccess stays True. UpdatePLDetails copies playlist entries, matching each one to a
' local song by GUID, and getrtf and getText use the hidden RichTextBox to normalise or strip RTF.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Drawing.Imaging
Imports GdPicture14
Imports VistaDB.Provider
Imports VistaDB
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.ServiceModel.Syndication
Imports System.Security.Cryptography
Imports System.Windows.Forms.ToolTip
Imports System.Math

Partial Public Class PMboxIntegration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves one song row and its child tables, returning mbSuccess; errmessage ends as "Updated
    ''' song", "Inserted song", empty, or failure text. mbEdit selects UpdateSong on dupSongID or
    ''' AddSong for a new row.
    ''' </summary>
    Private Function InsertSong(dr As DataRow, ds As DataSet, intUserID As Integer) As Boolean
        Dim rowsaffected As Integer
        Dim newSongID As Integer = 0

        ' If the connection cannot open, the outer Catch records the error in errmessage and the
        ' function returns False.
        mbSuccess = False
        Using con As New VistaDB.Provider.VistaDBConnection(GlobalVar.dbConnections.curConString)
            Try
                con.Open()
                Dim cmd1 As VistaDBCommand = con.CreateCommand
                ' Everything from the song row through the last child update uses this
                ' transaction, so a failure or cancel at any step leaves the database unchanged.
                Dim t As VistaDBTransaction = con.BeginTransaction()

                Try
                    If mbEdit Then  'replacing existing version of this song
                        cmd1.CommandText = "UpdateSong"
                        cmd1.CommandType = CommandType.StoredProcedure
                        cmd1.Transaction = t

                        With cmd1
                            .Parameters.Clear()
                            ' @SongID is added before addAllparams so that it sits in the
                            ' collection with the others; its value is dupSongID, which
                            ' DuplicateDate set from the GUID lookup.
                            .Parameters.Add("@SongID", VistaDBType.Int)
                            mbSuccess = GlobalVar.dbConnections.addAllparams(cmd1)
                            If mbSuccess = True Then

                                .Parameters("@SongID").Value = dupSongID

                                setparams(cmd1, dr)
                                ' If UpdateSong throws or changes no row, the command text from
                                ' setUpdateSongSP is run on the same connection and UpdateSong is
                                ' tried once more; an exception on that retry reaches the Catch
                                ' below and rolls back.
                                Try
                                    rowsaffected = .ExecuteNonQuery()
                                Catch ex As Exception
                                    rowsaffected = 0
                                End Try
                                If rowsaffected = 0 Then
                                    Dim cmd2 As VistaDBCommand = New VistaDBCommand(GlobalVar.dbConnections.setUpdateSongSP, con)
                                    Dim r = cmd2.ExecuteNonQuery()
                                    rowsaffected = .ExecuteNonQuery()
                                End If
                            Else
                                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(GlobalVar.dbConnections.ErrorMessage, LanguageStrings.getLangMessage("Error"), "OK", "")
                            End If

                        End With
                    Else

                        cmd1.CommandText = "AddSong"
                        cmd1.CommandType = CommandType.StoredProcedure
                        cmd1.Transaction = t

                        With cmd1
                            .Parameters.Clear()
                            mbSuccess = GlobalVar.dbConnections.addAllparams(cmd1)

                            ' For an add, CreateDate is copied from the incoming row, and
                            ' @Identity is an output parameter that returns the new SongID read
                            ' further down.
                            .Parameters.Add("@CreateDate", VistaDBType.DateTime)
                            .Parameters("@CreateDate").Value = dr("CreateDate")
                            .Parameters.Add("@Identity", VistaDBType.Int)
                            If mbSuccess = True Then

                                .Parameters("@Identity").Direction = ParameterDirection.Output


                                setparams(cmd1, dr)
                            Else
                                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(GlobalVar.dbConnections.ErrorMessage, LanguageStrings.getLangMessage("Error"), "OK", "")
                            End If

                        End With
                    End If

                    ' In the edit path the update has already run, but a cancel here still undoes
                    ' it, because mbSuccess becomes False and the transaction is rolled back.
                    checkCancellation()

                    If mbSuccess = True Then

                        If mbEdit = False Then
                            ' Only the add is executed here; the update was executed above and its
                            ' row count is already in rowsaffected.
                            rowsaffected = cmd1.ExecuteNonQuery
                        End If
                        If rowsaffected = 1 Then

                            ' When updating, every child row for dupSongID is deleted so that the
                            ' Update helpers below rebuild the lists from the DataSet instead of
                            ' adding to old ones. dupSongID is an Integer, so only digits are
                            ' concatenated into the SQL.
                            If mbEdit = True Then
                                newSongID = dupSongID
                                errmessage = "Updated song"

                                Dim cmd2 As VistaDBCommand = New VistaDBCommand
                                cmd2.Connection = con
                                cmd2.CommandType = CommandType.Text
                                cmd2.Transaction = t

                                cmd2.CommandText = "Delete from AuthorLink where SongID = " & dupSongID & "; Delete from BibleLink where SongID = " & dupSongID &
                                    "; Delete from TopicLink where SongID = " & dupSongID & "; Delete from SongImages where SongID = " & dupSongID &
                                    "; Delete from SongChordAnnots where SongID = " & dupSongID & "; Delete from SongBook where SongID = " & dupSongID &
                                    "; Delete from SongLinks where songID = " & dupSongID & "; Delete from SongChordLines where songID = " & dupSongID &
                                    "; Delete from SongTitles where SongID = " & dupSongID & ";"


                                rowsaffected = cmd2.ExecuteNonQuery

                            Else
                                ' The output parameter holds the SongID that AddSong assigned;
                                ' every child table below is keyed on it.
                                newSongID = cmd1.Parameters("@Identity").Value
                                errmessage = "Inserted song"
                            End If
                        End If
                        If rowsaffected >= 1 Then

                            ' Each helper receives cmd1, which is still bound to transaction t,
                            ' and returns an empty string on success. Any other text is treated as
                            ' an error and, because every later step is gated on mbSuccess, the
                            ' remaining steps are skipped.
                            errmessage = VistaDBConn.UpdateTitles(cmd1, newSongID, ds)
                            If errmessage <> "" Then
                                mbSuccess = False
                            End If

                            If mbSuccess Then

                                ' curMusicKey was set by setparams from the row's musicKey, or
                                ' from SongKey when musicKey is null.
                                errmessage = VistaDBConn.UpdateImages(cmd1, newSongID, ds, curMusicKey, cmd1)
                                If errmessage <> "" Then
                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If
                            End If

                            ' Chord annotations are not written for publisher songs.
                            If mbSuccess AndAlso mbPublisherSong = False Then
                                errmessage = VistaDBConn.UpdateChordAnnots(cmd1, newSongID, ds)
                                If errmessage <> "" Then
                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If
                            End If
                            If mbSuccess Then
                                errmessage = VistaDBConn.UpdateTopics(cmd1, newSongID, ds)
                                If errmessage <> "" Then
                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If
                            End If
                            If mbSuccess Then

                                errmessage = VistaDBConn.UpdateAuthors(cmd1, newSongID, ds)
                                If errmessage <> "" Then
                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If
                            End If

                            If mbSuccess Then

                                errmessage = VistaDBConn.UpdateBible(cmd1, newSongID, ds)
                                If errmessage <> "" Then
                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If
                            End If

                            If mbSuccess Then
                                errmessage = VistaDBConn.UpdateSongLibraries(cmd1, newSongID, ds, "")
                                ' UpdateSongLibraries uses the string "True" as a separate signal:
                                ' it sets mbLibUpdate and counts as success, while any other
                                ' non-empty text is an error.
                                If errmessage = "True" Then

                                    mbLibUpdate = True
                                    errmessage = ""
                                ElseIf errmessage <> "" Then
                                    mbSuccess = False
                                End If
                                checkCancellation()
                            End If

                            If mbSuccess = True Then

                                ' missingIconGUIDs is the form's own collection and is handed to
                                ' the link update together with the new SongID.
                                errmessage = VistaDBConn.UpdateSongLinks(cmd1, newSongID, ds, Me.missingIconGUIDs)
                                If errmessage <> "" Then

                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If

                            End If
                        End If
                    Else
                        ' Reached when addAllparams or setparams failed, or when a cancel was
                        ' seen. On a cancel, the "Download stopped" text from checkCancellation is
                        ' kept rather than overwritten.
                        mbSuccess = False
                        If Not BackgroundWorker1.CancellationPending Then
                            errmessage = "Cannot set parameters"
                        End If

                    End If
                    If mbSuccess = True Then
                        t.Commit()
                    Else
                        t.Rollback()
                    End If

                Catch ex As Exception

                    ' An exception from any step, including the UpdateSong retry or a child
                    ' helper, rolls back the whole song.
                    mbSuccess = False
                    errmessage = "Song Failed - " & ex.Message
                    t.Rollback()

                End Try


            Catch ex As Exception
                mbSuccess = False
                errmessage = "Song Failed - " & ex.Message
            End Try
            con.Close()
        End Using
        InsertSong = mbSuccess
    End Function
    ''' <summary>
    ''' Called between write steps. On a pending cancel it reports the current intPerc and clears
    ''' mbSuccess, so the gated steps in InsertSong skip and the transaction is rolled back.
    ''' </summary>
    Private Sub checkCancellation()
        If BackgroundWorker1.CancellationPending Then
            errmessage = LanguageStrings.getLangMessage("Download stopped")
            BackgroundWorker1.ReportProgress(intPerc)
            mbSuccess = False
        End If
    End Sub
    ''' <summary>
    ''' Inserts one PlaylistDetails row per row of ds.Tables("PLDetails") under playlist intID. It
    ''' reuses the caller's command, clearing its parameters first. Titles of songs that do not
    ''' exist locally are collected in strPLSongs, which is reset at the start.
    ''' </summary>
    Private Sub UpdatePLDetails(cmd As VistaDBCommand, intID As Integer, ds As DataSet)
        Dim strSQL As String
        Dim strNewSQL As String
        strSQL = ""
        strNewSQL = ""
        strPLSongs = ""
        With cmd
            Try
                .Parameters.Clear()
                .CommandType = CommandType.Text

                ' Each insert copies SongID, file columns, type, publisherID and PMboxID from the
                ' local Songs row with the same songGUID. If no such row exists, nothing is
                ' inserted. FSize is fixed at 12, and SBSong, TopicList, Bibleref, Background and
                ' PowerPointPath are blanked.
                strSQL = "INSERT INTO PlaylistDetails(PLID, SongID, SongKey, UseImage, Notes, " &
                    "FSize, ImgtoPage, CreateDate, LyricsFile, DefaultDisplay, SongType, Background, posn, PowerPointPath, SongFile, keyFlat, " &
                    "Title, TransVal, CapoKey, " &
                    "DisplayCapo, TopicList, Bibleref, SBSong, MaintDate, songGUID, publisherID, PMboxID) " &
                    "SELECT @PLID, Songs.SongID, @SongKey, @UseImage, @Notes, " &
                    "12, @ImgtoPage, @CreateDate, Songs.LyricsFile, @DefaultDisplay, Songs.SongType, '', @posn, '', Songs.SongFile," &
                    " Songs.keyFlat," &
                    " @Title, @TransVal, @CapoKey, " &
                    "@DisplayCapo, '', '', 0, @MaintDate, @songGUID, Songs.publisherID, Songs.PMboxID From Songs where songGUID = @songGUID"

                ' Same as strSQL except that keyFlat comes from the @keyFlat parameter instead of
                ' the local Songs row.
                strNewSQL = "INSERT INTO PlaylistDetails(PLID, SongID, SongKey, UseImage, Notes, " &
                    "FSize, ImgtoPage, CreateDate, LyricsFile, DefaultDisplay, SongType, Background, posn, PowerPointPath, SongFile, keyFlat, " &
                    "Title, TransVal, CapoKey, " &
                    "DisplayCapo, TopicList, Bibleref, SBSong, MaintDate, songGUID, publisherID, PMboxID) " &
                    "SELECT @PLID, Songs.SongID, @SongKey, @UseImage, @Notes, " &
                    "12, @ImgtoPage, @CreateDate, Songs.LyricsFile, @DefaultDisplay, Songs.SongType, '', @posn, '', Songs.SongFile, @keyFlat," &
                    " @Title, @TransVal, @CapoKey, " &
                    "@DisplayCapo, '', '', 0, @MaintDate, @songGUID, Songs.publisherID, Songs.PMboxID From Songs where songGUID = @songGUID"

                With cmd
                    ' Parameters are added once and only their values are replaced for each row of
                    ' the loop.
                    .Parameters.Add("@PLID", VistaDBType.Char)
                    .Parameters("@PLID").Value = intID
                    .Parameters.Add("@SongKey", VistaDBType.NVarChar)
                    .Parameters.Add("@UseImage", VistaDBType.Bit)
                    .Parameters.Add("@Notes", VistaDBType.NVarChar)
                    .Parameters.Add("@ImgToPage", VistaDBType.Int)
                    .Parameters.Add("@DefaultDisplay", VistaDBType.Int)
                    .Parameters.Add("@Posn", VistaDBType.Int)
                    .Parameters.Add("@Title", VistaDBType.NVarChar)
                    .Parameters.Add("@TransVal", VistaDBType.Int)
                    .Parameters.Add("@CapoKey", VistaDBType.NVarChar)
                    .Parameters.Add("@DisplayCapo", VistaDBType.Bit)
                    .Parameters.Add("@songGUID", VistaDBType.NVarChar)
                    .Parameters.Add("@CreateDate", VistaDBType.DateTime)
                    .Parameters.Add("@MaintDate", VistaDBType.DateTime)
                    .Parameters.Add("@keyFlat", VistaDBType.Bit)
                End With
                For Each dr As DataRow In ds.Tables("PLDetails").Rows
                    .Parameters("@SongKey").Value = dr("SongKey")
                    .Parameters("@UseImage").Value = CInt(dr("UseImage"))
                    .Parameters("@Notes").Value = dr("Notes")
                    .Parameters("@ImgToPage").Value = CInt(dr("ImgToPage"))
                    .Parameters("@DefaultDisplay").Value = CInt(dr("defaultDisplay"))
                    .Parameters("@Posn").Value = CInt(dr("posn"))
                    .Parameters("@Title").Value = dr("Title")
                    .Parameters("@TransVal").Value = CInt(dr("TransVal"))
                    .Parameters("@CapoKey").Value = dr("CapoKey")
                    .Parameters("@DisplayCapo").Value = CInt(dr("DisplayCapo"))
                    .Parameters("@songGUID").Value = dr.Item("songGuid")
                    .Parameters("@CreateDate").Value = CDate(dr.Item("CreateDate"))
                    .Parameters("@MaintDate").Value = CDate(dr.Item("MaintDate"))
                    ' The incoming keyFlat is used only when the table has that column and this
                    ' row's value is not null; otherwise the local song's keyFlat is kept and
                    ' @keyFlat is set to 0 but not referenced by strSQL.
                    Dim useNewSQL As Boolean = False
                    Try
                        If ds.Tables("PLDetails").Columns.Contains("keyFlat") AndAlso Not dr.IsNull("keyFlat") Then
                            useNewSQL = True
                        End If
                    Catch ex As Exception
                        'ignore
                    End Try
                    If useNewSQL Then
                        .Parameters("@keyFlat").Value = CInt(dr.Item("keyFlat"))
                        .CommandText = strNewSQL
                    Else
                        .Parameters("@keyFlat").Value = 0
                        .CommandText = strSQL
                    End If

                    ' Zero rows inserted means no Songs row matched the GUID. A heading is written
                    ' once, then each missing title is added on a new line.
                    If .ExecuteNonQuery() = 0 Then
                        If strPLSongs = "" Then
                            strPLSongs = vbCrLf & "The following songs were not found on this computer and were not included in the playlist:" & vbCrLf
                        End If
                        strPLSongs = strPLSongs & vbCrLf & dr.Item("Title")
                    End If


                Next
            Catch ex As Exception
                ' The first failing row ends the loop, and later rows are not inserted. This
                ' method never sets mbSuccess to True, so on success the caller's earlier value is
                ' left as it was.
                mbSuccess = False
                errmessage = "Playlist song - " & cmd.CommandText & ex.Message
            End Try

        End With
    End Sub
    ''' <summary>
    ''' Loads the text into the hidden RichTextBox, applies GlobalVar.checkColour to it, and returns
    ''' the control's regenerated RTF. If the text is rejected as RTF, it is returned unchanged.
    ''' </summary>
    Private Function getrtf(strtext As String) As String
        Try
            Me.rtbHidden.Rtf = strtext
            GlobalVar.checkColour(Me.rtbHidden)
        Catch ex As Exception
            Return strtext
        End Try

        Return Me.rtbHidden.Rtf

    End Function

    ''' <summary>
    ''' Returns the plain text of an RTF string by way of the hidden RichTextBox, or the input
    ''' unchanged if the control rejects it.
    ''' </summary>
    Private Function getText(strText As String) As String
        Try
            rtbHidden.Rtf = strText
        Catch ex As Exception
            Return strText
        End Try
        Return rtbHidden.Text
    End Function
    ''' <summary>
    ''' Fills the stored-procedure parameters, already added by addAllparams, from one song row,
    ''' applying defaults for nulls and missing columns. It sets mbSuccess True on success; any
    ''' exception sets it False with the message in errmessage, and InsertSong then reports that
    ''' parameters could not be set.
    ''' </summary>
    Private Sub setparams(commd As VistaDBCommand, dr As DataRow)
        Try
            With commd

                Dim strFile As String
                Dim strLfile As String

                ' strFile is the plain text of SongFile. An empty result means no usable chord
                ' content, so ChordSheet is used instead.
                strFile = GlobalVar.ConvertRtfToText(dr("SongFile"))

                strLfile = ""
                If dr.IsNull("LyricsFile") = False Then
                    strLfile = GlobalVar.ConvertRtfToText(dr("LyricsFile"))
                End If

                .Parameters("@Melody").Value = dr("Melody")
                .Parameters("@SongKey").Value = dr("SongKey")
                .Parameters("@Minor").Value = dr("Minor")
                .Parameters("@UseImage").Value = dr("UseImage")
                ' Plain ChordSheet text is turned into RTF by assigning it to the hidden
                ' RichTextBox and reading back Rtf. A null or failing value yields the RTF of an
                ' empty box.
                If strFile = "" Then
                    If dr.IsNull("ChordSheet") = False Then
                        Try
                            Me.rtbHidden.Text = dr("ChordSheet")
                        Catch ex As Exception
                            Me.rtbHidden.Text = ""
                        End Try
                    Else
                        Me.rtbHidden.Text = ""
                    End If
                    .Parameters("@SongFile").Value = Me.rtbHidden.Rtf
                Else
                    .Parameters("@SongFile").Value = GlobalVar.ConverttoRtf(dr("SongFile"))
                End If
                .Parameters("@AudioPath").Value = dr("AudioPath")
                .Parameters("@Notes").Value = dr("Notes")
                .Parameters("@FSize").Value = dr("FSize")
                .Parameters("@ImgToPage").Value = dr("ImgToPage")
                .Parameters("@DefaultTitle").Value = dr("DefaultTitle")
                ' A null Tempo defaults to 120 and a null Measure to 4.
                If dr.IsNull("Tempo") Then
                    .Parameters("@Tempo").Value = 120
                Else
                    .Parameters("@Tempo").Value = dr("Tempo")
                End If
                If dr.IsNull("Measure") Then
                    .Parameters("@Measure").Value = 4
                Else
                    .Parameters("@Measure").Value = dr("Measure")
                End If
                .Parameters("@FirstLine").Value = dr("FirstLine")
                If dr.IsNull("Author") Then
                    .Parameters("@Author").Value = ""
                Else
                    .Parameters("@Author").Value = dr("Author")
                End If
                .Parameters("@CopyrightInfo").Value = dr("Copyrightinfo")
                ' Lyrics follow the same rule as the chord file: plain LyricsText is wrapped as
                ' RTF when LyricsFile has no text.
                If strLfile = "" Then
                    If dr.IsNull("LyricsText") = False Then
                        Try
                            Me.rtbHidden.Text = dr("LyricsText")
                        Catch ex As Exception
                            Me.rtbHidden.Text = ""
                        End Try
                    Else
                        Me.rtbHidden.Text = ""
                    End If
                    .Parameters("@LyricsFile").Value = Me.rtbHidden.Rtf
                Else
                    .Parameters("@LyricsFile").Value = GlobalVar.ConverttoRtf(dr("LyricsFile"))
                End If

                .Parameters("@keyFlat").Value = dr("keyFlat")
                .Parameters("@SongType").Value = dr("SongType")
                ' For SBsong rows, display mode 0 with chord text forces display 0, and mode 1
                ' with at least one music slide forces display 1. Otherwise the row's
                ' DefaultDisplay is kept.
                If CBool(dr("SBsong")) Then
                    If GlobalVar.CurrentUser.DisplayMode = 0 And Trim(strFile) <> "" Then
                        .Parameters("@DefaultDisplay").Value = 0 'ChordSheet
                    ElseIf GlobalVar.CurrentUser.DisplayMode = 1 And CInt(dr("ppsMusic")) > 0 Then
                        .Parameters("@DefaultDisplay").Value = 1
                    Else
                        .Parameters("@DefaultDisplay").Value = dr("DefaultDisplay")
                    End If
                Else
                    .Parameters("@DefaultDisplay").Value = dr("DefaultDisplay")
                End If
                .Parameters("@CapoKey").Value = dr("CapoKey")
                .Parameters("@DisplayCapo").Value = dr("DisplayCapo")

                If dr.IsNull("TopicList") Then
                    .Parameters("@TopicList").Value = ""
                Else
                    .Parameters("@TopicList").Value = dr("TopicList")
                End If
                If dr.IsNull("Bibleref") Then
                    .Parameters("@Bibleref").Value = ""
                Else
                    .Parameters("@Bibleref").Value = dr("Bibleref")
                End If
                .Parameters("@SBSong").Value = dr("SBSong")
                .Parameters("@songGUID").Value = dr("songGUID")
                .Parameters("@publisherID").Value = dr("publisherID")

                ' Publisher songs store the form's thisSongID as PMBoxID; other songs keep the
                ' value from the row.
                If mbPublisherSong Then
                    .Parameters("@PMBoxID").Value = Me.thisSongID
                Else
                    .Parameters("@PMboxID").Value = dr("PMBoxID")
                End If

                .Parameters("@MaintDate").Value = dr("MaintDate")
                ' When ChordSheet or LyricsText is null, the plain text derived from the RTF
                ' column is stored instead.
                If dr.IsNull("ChordSheet") Then
                    .Parameters("@ChordSheet").Value = strFile
                Else
                    .Parameters("@ChordSheet").Value = dr("ChordSheet")
                End If
                If dr.IsNull("LyricsText") Then
                    .Parameters("@LyricsText").Value = GlobalVar.ConvertRtfToText(dr("LyricsFile"))
                Else
                    .Parameters("@LyricsText").Value = dr("LyricsText")
                End If
                If dr.IsNull("CCLINumber") Then
                    .Parameters("@CCLINumber").Value = ""
                Else
                    .Parameters("@CCLINumber").Value = dr("CCLINumber")
                End If
                If dr.IsNull("Language") Then
                    .Parameters("@Language").Value = GlobalVar.CurrentUser.EuroInd
                Else
                    .Parameters("@Language").Value = dr("Language")

                End If
                .Parameters("@DisplayHorizontal").Value = dr("DisplayHorizontal")
                Dim ppsChords As Integer = dr("ppsChords")   'number of slides for chords
                Dim ppsMusic As Integer = dr("ppsMusic") 'number of slides for music notation
                Dim ppsBoth As Integer = dr("ppsBoth") 'number of slides for chords and music
                ' When all three slide counts are zero, they are unpacked from ImgToPage. For
                ' example, 30205 gives ppsBoth 3, then 205 gives ppsChords 2 and ppsMusic 5.
                ' Values of 100000 or more carry an extra 10 in the ten-thousands: 120305 gives
                ' ppsBoth 2 and leaves 305, so ppsChords is 3 and ppsMusic is 5. A value of 4
                ' gives ppsBoth 0, ppsChords 1 and ppsMusic 4.
                If (ppsChords = 0 And ppsMusic = 0 And ppsBoth = 0) Then
                    'backwards compatibility
                    Dim intimgtopage As Integer
                    intimgtopage = dr("ImgToPage")
                    If intimgtopage > 10000 Then
                        If intimgtopage >= 100000 Then
                            ppsBoth = intimgtopage \ 10000 - 10
                            intimgtopage = intimgtopage - 100000 - ppsBoth * 10000
                        Else
                            ppsBoth = intimgtopage \ 10000
                            intimgtopage = intimgtopage - ppsBoth * 10000
                        End If
                    Else
                        ppsBoth = 0
                    End If

                    If intimgtopage > 100 Then
                        ppsChords = intimgtopage \ 100
                        intimgtopage = intimgtopage - ppsChords * 100
                    Else
                        ppsChords = 1
                    End If
                    ppsMusic = intimgtopage
                End If
                .Parameters("@ppsBoth").Value = ppsBoth
                .Parameters("@ppsChords").Value = ppsChords
                .Parameters("@ppsMusic").Value = ppsMusic
                ' The display-mode-1 rule is applied again because ppsMusic may only now be known
                ' from the unpacked ImgToPage.
                If CBool(dr("SBsong")) And GlobalVar.CurrentUser.DisplayMode = 1 And ppsMusic > 0 Then .Parameters("@DefaultDisplay").Value = 1

                ' curMusicKey is a form field and is later passed to UpdateImages by InsertSong.
                If dr.IsNull("musicKey") Then
                    curMusicKey = dr("SongKey")
                Else
                    curMusicKey = dr("musicKey")
                End If
                .Parameters("@musicKey").Value = curMusicKey
                ' songnumber, disableprint and disableupload may be absent from the incoming
                ' table. A missing column gives an empty song number, and a missing or null flag
                ' gives 0.
                If VistaDBConn.columnexists("songnumber", dr) Then
                    .Parameters("@songnumber").Value = dr("songnumber")
                Else
                    .Parameters("@songnumber").Value = ""
                End If

                If VistaDBConn.columnexists("disableprint", dr) Then
                    If dr.IsNull("disableprint") Then
                        .Parameters("@disableprint").Value = 0
                    Else
                        .Parameters("@disableprint").Value = dr("disableprint")
                    End If
                Else
                    .Parameters("@disableprint").Value = 0
                End If

                If VistaDBConn.columnexists("disableupload", dr) Then
                    If dr.IsNull("disableupload") Then
                        .Parameters("@disableupload").Value = 0
                    Else
                        .Parameters("@disableupload").Value = dr("disableupload")
                    End If
                Else
                    .Parameters("@disableupload").Value = 0
                End If
            End With
            mbSuccess = True
        Catch ex As Exception
            mbSuccess = False
            errmessage = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Finds an existing local song with the given GUID. It returns MaintDate, or CreateDate when
    ''' MaintDate is null, and stores that song's ID in dupSongID. When nothing matches, or the
    ''' query throws, it returns Nothing and dupSongID stays 0.
    ''' </summary>
    Private Function DuplicateDate(strGUID As String) As Date
        DuplicateDate = Nothing
        dupSongID = 0
        Using cnxx As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            ' Open is outside the Try, so a connection failure propagates to the caller, while
            ' query errors are swallowed below.
            cnxx.Open()
            Try
                Using daxx As New VistaDBDataAdapter("Select songID, MaintDate, CreateDate from Songs where songGUID = @songGUID", cnxx)
                    daxx.SelectCommand.Parameters.Add("@songGUID", VistaDBType.NVarChar).Value = strGUID
                    Dim songdsxx As New DataSet
                    daxx.Fill(songdsxx)
                    If songdsxx.Tables(0).Rows.Count > 0 Then
                        Dim dr As DataRow
                        ' Only the first matching row is read if several songs share the GUID.
                        dr = songdsxx.Tables(0).Rows(0)
                        If dr.IsNull("MaintDate") Then
                            DuplicateDate = dr("CreateDate")
                        Else
                            DuplicateDate = dr("MaintDate")
                        End If
                        dupSongID = dr("SongID")
                    End If
                End Using
            Catch ex As Exception
            End Try
            cnxx.Close()
        End Using

    End Function
End Class
