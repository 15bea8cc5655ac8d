' Reads and writes the song database through VistaDB, opening a short-lived connection for each
' operation from GlobalVar.dbConnections.curConString. Results come back as return values, as
' module-level DataSets and collections, or as fields written onto Song, PMPart and MusicPage
' objects the caller passes in. The maintenance routines (pack, backup, release, switch database)
' clear the connection pools before they copy or change the database file. The Update* import
' helpers do not open connections: they reuse a command the caller already bound to a connection
' and transaction, resetting its parameters and text at each step. Songs load in order:
' setThisSong fills the fields, then checkSongParts calls getSongParts to list the parts and
' getSongPart to load the chosen part's pages.
Imports VistaDB
Imports VistaDB.Provider
Module VistaDBConn
    ''' <summary>
    ''' Songs waiting to be written to the usage statistics. AddToStats removes any entry already in
    ''' curStatsSongs, then records the rest. The caller must create this collection before calling
    ''' AddToStats.
    ''' </summary>
    Public curDisplayedSongs As Collection
    ''' <summary>
    ''' Songs already recorded in this session, keyed by usage type followed by song ID (for example
    ''' "142" for usage 1 of song 42). AddToStats checks it to avoid recording the same song and
    ''' usage twice.
    ''' </summary>
    Public curStatsSongs As Collection
    ''' <summary>
    ''' Path chosen in the browse dialog of setDatabase. It is an empty string when the dialog is
    ''' cancelled, and chgDBase treats that as "no change".
    ''' </summary>
    Public dbstring As String
    ''' <summary>
    ''' Folder holding the template database file, which getDefaultDbase copies into the user's data
    ''' path.
    ''' </summary>
    Public strbasedir As String
    ''' <summary>
    ''' Outcome of the backup stage in doPackdb: empty on success, otherwise the exception message.
    ''' A failure of the pack itself leaves this empty and is reported only through
    ''' GlobalVar.gbPacked.
    ''' </summary>
    Public strdbError As String

    ''' <summary>
    ''' Cached lookup sets filled by the set*ds and TopicSongs routines below. Each routine replaces
    ''' its set with a new DataSet before querying, so after a failed load callers see an empty set
    ''' rather than Nothing.
    ''' </summary>
    Public dsAuthors As DataSet
    Public dsTopics As DataSet
    Public dsTitles As DataSet
    Public dsFirstLines As DataSet
    Public dsTopicSongs As DataSet
    Public dsAuthorSongs As DataSet
    ''' <summary>
    ''' Filled lazily by BibleDataSet and reused until clearalldatasets sets it back to Nothing.
    ''' </summary>
    Public dsBible As DataSet


    ''' <summary>
    ''' Drops every cached DataSet. BibleDataSet checks for Nothing, so its next call queries again
    ''' using the current UserLanguage instead of returning the old rows.
    ''' </summary>
    Public Sub clearalldatasets()

        dsAuthors = Nothing
        dsTopics = Nothing
        dsTitles = Nothing
        dsFirstLines = Nothing

        dsTopicSongs = Nothing
        dsAuthorSongs = Nothing
        dsBible = Nothing


    End Sub

    ''' <summary>
    ''' Empties all Import* staging tables in one batch of statements, with ImportSongs last, after
    ''' the per-song detail tables. Any error from the batch is caught and ignored, so the caller
    ''' gets no result either way.
    ''' </summary>
    Public Sub clearImportTables()
        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)

            Dim selComm As New VistaDBCommand
            ' The statements are joined into one CommandText and sent with a single
            ' ExecuteNonQuery, so they share one round trip on one open connection.
            selComm.CommandText = "Delete from ImportSongImages; Delete from ImportSongTitles;" _
                & " Delete from ImportTopics; Delete from ImportAuthors;" _
                 & " Delete from ImportSongChordAnnots;Delete from ImportBibleLink;" _
                & "Delete from ImportSongIDs;Delete from ImportChordLines;" _
                & "Delete from ImportSongs; "
            selComm.CommandType = CommandType.Text
            selComm.Connection = conAccess

            conAccess.Open()
            Try
                selComm.ExecuteNonQuery()
            Catch
            End Try

            conAccess.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Sets dbstring from a file dialog. The filter allows only a file with the exact expected
    ''' database name, so any folder can be browsed but only that file can be picked.
    ''' </summary>
    Public Sub setDatabase()

        Dim openFileDialog1 As New OpenFileDialog()

        Try
            With openFileDialog1
                .Title = "Browse to database"
                ' An invalid or unset data path must not stop the dialog from opening, so a
                ' failure here is ignored and the dialog's default folder is used instead.
                Try
                    .InitialDirectory = GlobalVar.dbConnections.curDataPath
                Catch ex As Exception
                End Try
                .Filter = "VeldaRa database|PM5jubaldb.vdb5"
                .RestoreDirectory = False


                If .ShowDialog() = DialogResult.OK Then


                    dbstring = .FileName

                Else
                    ' Cancel clears dbstring, and chgDBase reads that as "keep the current
                    ' database".
                    dbstring = ""
                End If
            End With

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Makes sure the user has a working database. The template is copied from strbasedir into
    ''' dataPath only when no file with that name exists there yet, so an existing database is never
    ''' overwritten. The path is then stored as the user's database name.
    ''' </summary>
    Public Sub getDefaultDbase()

        If Not My.Computer.FileSystem.FileExists(GlobalVar.dataPath & "\PM5jubaldb.vdb5") Then
            ' Not wrapped in Try: a missing template or an unwritable folder throws back to the
            ' caller before the user setting is saved.
            My.Computer.FileSystem.CopyFile(strbasedir & "\PM5jubaldb.vdb5", GlobalVar.dataPath & "\PM5jubaldb.vdb5")
        End If
        GlobalVar.CurrentUser.dBaseName = GlobalVar.dataPath & "\PM5jubaldb.vdb5"
        GlobalVar.CurrentUser.SaveDBaseName()

    End Sub

    ''' <summary>
    ''' Backs up and then packs the current database file. It releases pooled handles first, copies
    ''' the file into a timestamped backup folder, packs it in place, stamps the maintenance dates
    ''' and sets gbPacked. Callers read gbPacked and strdbError afterwards to learn what happened.
    ''' </summary>
    Public Sub doPackdb()

        Dim strDBcopyFolder As String = GlobalVar.dbConnections.curDataPath & "\backups"
        Dim strdbPath As String = GlobalVar.dbConnections.curDataPath & "\PM5jubaldb.vdb5"
        ' Both outcome flags are reset at the start so a result left by an earlier run cannot be
        ' mistaken for this one.
        GlobalVar.gbPacked = False
        strdbError = ""

        Try


            ' The connection is never opened. It exists only so ClearAllPools can run and drop
            ' pooled connections that would otherwise keep the file in use during the copy and
            ' pack.
            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)

                VistaDBConnection.ClearAllPools()
                conAccess.Close()
            End Using

            ' The backups folder is created on first use. Each backup then gets its own subfolder
            ' named by the time string below.
            If Not My.Computer.FileSystem.DirectoryExists(strDBcopyFolder) Then
                My.Computer.FileSystem.CreateDirectory(strDBcopyFolder)
            End If
            'Backup database before packing
            Dim ts As String = strDBcopyFolder & "\PM5Backup" & Format(Date.Today, "dd_MM_yyyy") & " " & Replace(TimeString, ":", "_")
            ' Each run copies into a new folder named from the date and time (dd_MM_yyyy
            ' HH_mm_ss), keeping the file's original name inside it. A failed copy
            ' throws to the outer catch, so no pack is attempted without a backup.
            My.Computer.FileSystem.CopyFile(GlobalVar.dbConnections.curDataPath & "\PM5jubaldb.vdb5",
                                            ts & "\PM5jubaldb.vdb5")

            ' The pack has its own Try, so a pack failure is swallowed: gbPacked stays False and
            ' strdbError stays empty. A backup failure is caught by the outer Try instead and
            ' fills strdbError.
            Try
                VistaDB.DDA.VistaDBEngine.Connections.OpenDDA().PackDatabase(strdbPath, Nothing, False, Nothing)
                ' setLastPackDate stamps both LastPacked and LastBackup, because a backup copy was
                ' taken just before the pack.
                setLastPackDate()
                GlobalVar.gbPacked = True

            Catch ex As Exception
            End Try

        Catch ex As Exception
            ' Reached only when the folder creation or the backup copy throws. The pack is skipped
            ' because execution leaves the outer Try before it.
            strdbError = ex.Message

        End Try


        ' Pools are cleared again after packing so connections opened by setLastPackDate do not
        ' stay cached against the packed file.
        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)

            VistaDBConnection.ClearAllPools()
            conAccess.Close()
        End Using


    End Sub

    ''' <summary>
    ''' Copies the current database into a new timestamped subfolder under a folder the user picks.
    ''' Cancel does nothing. A failed copy is shown in a message box and does not update the
    ''' LastBackup stamp.
    ''' </summary>
    Public Sub doBackup()

        Dim folderBrowserDialog1 = New FolderBrowserDialog

        With folderBrowserDialog1
            .Description = "Select folder for database backup"

            If .ShowDialog() = DialogResult.OK Then
                Try
                    ' The folder name ends with the date in dd_MM_yyyy form and the TimeString
                    ' with colons replaced by underscores, giving HH_mm_ss. Two backups in the
                    ' same second would therefore target the same folder.
                    Dim ts As String = .SelectedPath & "\PM5Backup" & Format(Date.Today, "dd_MM_yyyy") & " " & Replace(TimeString, ":", "_")
                    My.Computer.FileSystem.CopyFile(GlobalVar.dbConnections.curDataPath & "\PM5jubaldb.vdb5",
                                                    ts & "\PM5jubaldb.vdb5")
                    ' Runs only after CopyFile returns without throwing, so LastBackup changes
                    ' only for a completed copy.
                    setLastBackupDate()

                Catch ex As Exception
                    GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                End Try
            End If

        End With
    End Sub

    ''' <summary>
    ''' Returns the stored LastPacked time. The current time is returned instead when the connection
    ''' cannot be opened, when the column is null, or when the read fails, because lastdate starts
    ''' as Date.Now.
    ''' </summary>
    Public Function LastPackDate() As Date
        Dim strsql As String

        ' Date.Now is the fallback result for every path that does not read a stored value.
        Dim lastdate As Date = Date.Now
        Dim itexists As Boolean = False

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)

            Try
                conAccess.Open()
            Catch
                Return Now
            End Try

            strsql = "SELECT LastPacked FROM SYSTEM_MAINTENANCE"
            Try
                Using selComm As New VistaDBCommand(strsql, conAccess)
                    Dim s_dr As VistaDBDataReader = selComm.ExecuteReader
                    ' Only the first row is looked at. The table is used as a single-row store of
                    ' maintenance stamps.
                    If s_dr.HasRows Then
                        itexists = True

                        If Not s_dr.IsDBNull(0) Then
                            lastdate = s_dr.GetDateTime(0)
                        End If
                    End If

                    s_dr.Close()
                End Using

                ' With no row present, one is inserted stamped with GETDATE(). The Update
                ' statements in setLastBackupDate and setLastPackDate have no WHERE clause and
                ' change nothing until such a row exists.
                If Not itexists Then
                    strsql = "Insert into SYSTEM_MAINTENANCE(LastPacked) values(GETDATE())"
                    Using insComm As New VistaDBCommand(strsql, conAccess)

                        insComm.ExecuteNonQuery()
                    End Using
                End If

            Catch ex As Exception
            End Try
            conAccess.Close()
        End Using
        ' For a freshly inserted row this is still Date.Now from the caller's clock, not the
        ' database's GETDATE() value.
        Return lastdate
    End Function

    ''' <summary>
    ''' Stamps LastBackup on every row of SYSTEM_MAINTENANCE. Errors from opening or executing are
    ''' caught and ignored.
    ''' </summary>
    Private Sub setLastBackupDate()
        Try
            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                conAccess.Open()

                Dim strsql = "Update SYSTEM_MAINTENANCE set LastBackup = GETDATE()"
                Using selComm As New VistaDBCommand(strsql, conAccess)
                    Try
                        selComm.ExecuteNonQuery()
                    Catch ex As Exception

                    End Try
                End Using
                conAccess.Close()
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stamps LastPacked and LastBackup together on every row of SYSTEM_MAINTENANCE. Errors are
    ''' caught and ignored, so doPackdb still sets gbPacked when only the stamp fails.
    ''' </summary>
    Private Sub setLastPackDate()
        Try
            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                conAccess.Open()

                Dim strsql = "Update SYSTEM_MAINTENANCE set LastPacked = GETDATE(), LastBackup = GETDATE()"
                Using selComm As New VistaDBCommand(strsql, conAccess)
                    Try
                        selComm.ExecuteNonQuery()
                    Catch ex As Exception

                    End Try
                End Using
                conAccess.Close()
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Counts the rows in Songs. Returns 0 after showing the error when the query fails. A failure
    ''' to open the connection is not caught here and reaches the caller.
    ''' </summary>
    Public Function NoOfSongs() As Integer
        Dim nosongs As Integer = 0

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim cmdSelectKeys As New VistaDBCommand

            conAccess.Open()

            cmdSelectKeys.Connection = conAccess
            cmdSelectKeys.CommandType = CommandType.Text

            cmdSelectKeys.CommandText = "SELECT Count(SongID) from Songs"

            Try
                ' ExecuteScalar's value is turned into a string and implicitly converted back to
                ' Integer. A count always comes back as a numeric string, so the conversion holds.
                nosongs = cmdSelectKeys.ExecuteScalar.ToString
            Catch ex As Exception
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
            conAccess.Close()
        End Using
        Return nosongs
    End Function

    ''' <summary>
    ''' True when at least one AuthorLink row refers to the author, which is the check used before
    ''' an author may be removed. Query errors are shown and give False.
    ''' </summary>
    Public Function AuthorUsed(ByVal intID As Integer) As Boolean
        Dim nosongs As Integer = 0

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim cmdSelectKeys As New VistaDBCommand

            conAccess.Open()

            cmdSelectKeys.Connection = conAccess
            cmdSelectKeys.CommandType = CommandType.Text

            ' intID is an Integer, so concatenating it into the SQL needs no quoting.
            cmdSelectKeys.CommandText = "SELECT Count(SongID) from AuthorLink where AuthorID = " & intID

            Try
                nosongs = cmdSelectKeys.ExecuteScalar.ToString
            Catch ex As Exception
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
            conAccess.Close()
        End Using

        ' Any count above zero means in use. For example, 3 links give True and 0 gives False.
        If nosongs > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same check as AuthorUsed, made against TopicLink: True when any song is linked to the topic,
    ''' False on no links or on a shown error.
    ''' </summary>
    Public Function TopicUsed(ByVal intID As Integer) As Boolean
        Dim nosongs As Integer = 0

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim cmdSelectKeys As New VistaDBCommand

            conAccess.Open()

            cmdSelectKeys.Connection = conAccess
            cmdSelectKeys.CommandType = CommandType.Text

            cmdSelectKeys.CommandText = "SELECT Count(SongID) from TopicLink where TopicID = " & intID

            Try
                nosongs = cmdSelectKeys.ExecuteScalar.ToString
            Catch ex As Exception
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
            conAccess.Close()
        End Using

        If nosongs > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Records usage statistics for the songs in curDisplayedSongs. Entries already present in
    ''' curStatsSongs (same SongID and UsageType) are removed first. The rest are written through
    ''' the AddToStats stored procedure in one transaction and then added to curStatsSongs so later
    ''' calls skip them.
    ''' </summary>
    Public Sub AddToStats()

        Dim i As Integer
        Dim cnt As Integer
        Dim intSongUsage As Integer


        ' verify for existing song in stats
        Dim intstatsongs As Integer = curDisplayedSongs.Count ' the new songs
        ' With no recorded stats there is nothing to compare against, so the duplicate scan is
        ' skipped entirely.
        If curStatsSongs.Count > 0 Then
            ' The loop walks backwards because Remove(i) shifts every later item down by one.
            ' Going from Count to 1 means a removal only affects items already visited.
            For i = intstatsongs To 1 Step -1 ' ' for each song in the update list
                cnt = curStatsSongs.Count
                For intSongUsage = 1 To cnt ' for each song in current stats
                    ' Both fields must match. Song 7 with usage 1 is dropped when the stats hold
                    ' song 7 with usage 1, but kept when the stats hold only song 7 with usage 0.
                    If DirectCast(curDisplayedSongs.Item(i), Song).SongID = DirectCast(curStatsSongs.Item(intSongUsage), Song).SongID And DirectCast(curDisplayedSongs.Item(i), Song).UsageType = DirectCast(curStatsSongs.Item(intSongUsage), Song).UsageType Then
                        ' Exit For ends the inner scan at once, because item i no longer exists
                        ' and must not be read again.
                        curDisplayedSongs.Remove(i) ' remove existing song
                        Exit For
                    End If
                Next
            Next
        End If
        ' If every displayed song was already recorded, the method returns without opening a
        ' connection.
        If curDisplayedSongs.Count = 0 Then
            Exit Sub
        End If

        Using conaccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            conaccess.Open()


            Dim impcom As VistaDBCommand = conaccess.CreateCommand()
            ' The transaction groups every stored-procedure call made in the loop, so the batch is
            ' committed once at the end.
            Dim impTrans As VistaDBTransaction = conaccess.BeginTransaction()

            Try
                impcom.CommandText = "AddToStats"
                impcom.CommandType = CommandType.StoredProcedure
                impcom.Transaction = impTrans


                With impcom
                    .Parameters.Add("@SongID", VistaDBType.Int)
                    .Parameters.Add("@Usage", VistaDBType.Int)


                    ' Collection indexes start at 1, so the loop runs from 1 to Count inclusive.
                    For i = 1 To curDisplayedSongs.Count

                        ' A failure for one song is swallowed here. That song is then not added to
                        ' curStatsSongs, and the loop goes on to the rest of the batch before
                        ' Commit.
                        Try
                            With impcom
                                .Parameters("@SongID").Value = DirectCast(curDisplayedSongs.Item(i), Song).SongID
                                ' UsageType 0, 1 and 2 are written as they are. 3 writes two rows,
                                ' usage 0 and usage 1. Any other value writes nothing but still
                                ' reaches addSongtoStats below.
                                Select Case DirectCast(curDisplayedSongs.Item(i), Song).UsageType
                                    Case 0, 1, 2 'new or presented
                                        .Parameters("@Usage").Value = DirectCast(curDisplayedSongs.Item(i), Song).UsageType
                                        impcom.ExecuteNonQuery()
                                    ' For example, song 12 with UsageType 3 produces two calls:
                                    ' (12, 0) and then (12, 1).
                                    Case 3 ' requested but not presented or vice versa
                                        .Parameters("@Usage").Value = 0
                                        impcom.ExecuteNonQuery()
                                        .Parameters("@Usage").Value = 1
                                        impcom.ExecuteNonQuery()
                                End Select
                            End With
                            ' The in-memory record is added only after the database calls for this
                            ' song succeed, so a later call can still write songs that failed
                            ' here.
                            addSongtoStats(DirectCast(curDisplayedSongs.Item(i), Song))
                        Catch
                        End Try

                    Next
                    ' Only errors outside the per-song Try, such as a failed Commit, reach the
                    ' Rollback below.
                    impTrans.Commit()

                End With
            Catch ex As Exception

                ' Rolls back every row written in this batch and shows the message. curStatsSongs
                ' may already hold entries for songs whose rows were rolled back.
                impTrans.Rollback()
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")

            End Try
            conaccess.Close()
        End Using

    End Sub
    ''' <summary>
    ''' Stores a stripped copy holding only SongID and UsageType in curStatsSongs. The key is the
    ''' usage digit followed by the ID, so usage 2 of song 42 gets the key "242".
    ''' </summary>
    Private Sub addSongtoStats(ByVal dispSong As Song)


        Try
            Dim statsong As New Song

            statsong.SongID = dispSong.SongID
            statsong.UsageType = dispSong.UsageType
            ' UsageType 3 was written as both usage 0 and usage 1, so the same copy is stored
            ' under both keys ("042" and "142" for song 42). A later display of the song with
            ' either usage is then found.
            If statsong.UsageType = 3 Then
                curStatsSongs.Add(statsong, "0" & statsong.SongID)
                curStatsSongs.Add(statsong, "1" & statsong.SongID)
            Else
                ' A duplicate key makes Collection.Add throw, and the catch ignores it, so a song
                ' already present stays as it is. For type 3, a clash on the "0" key also skips
                ' the "1" key.
                curStatsSongs.Add(statsong, statsong.UsageType & statsong.SongID)
            End If


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Saves a song's lyrics file value through the UpdateLyrics stored procedure and returns the
    ''' row count it reports. The result is 0 when the connection or the execute fails, because both
    ''' failures are caught before the return value is set.
    ''' </summary>
    Public Function UpdateLyrics(ByVal intSongID As Integer, ByVal strLyrics As String) As Integer

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)

            Try
                conAccess.Open()

                Dim cmd = conAccess.CreateCommand()
                cmd.CommandText = "UpdateLyrics"
                cmd.CommandType = CommandType.StoredProcedure
                With cmd
                    .Parameters.Add("@SongID", VistaDBType.Int)
                    .Parameters.Add("@LyricsFile", VistaDBType.NVarChar)
                End With

                Try
                    With cmd
                        .Parameters("@SongID").Value = intSongID
                        .Parameters("@LyricsFile").Value = strLyrics
                        ' The return value is assigned through the function name. With no explicit
                        ' Return, this count is what the caller receives.
                        UpdateLyrics = cmd.ExecuteNonQuery
                    End With
                Catch
                End Try
            Catch ex As Exception
                UpdateLyrics = 0
            End Try
            conAccess.Close()

        End Using

    End Function

    ''' <summary>
    ''' Writes a usage-2 (lyrics-only print) statistic for each playlist entry that has a lyrics
    ''' file, in one transaction. Unlike AddToStats it does not check curStatsSongs for duplicates
    ''' and does not add to it.
    ''' </summary>
    Public Sub AddToLyricsStats(plprint As Playlist.PLSongs)

        Dim i As Integer
        Using conaccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Try
                conaccess.Open()


                Dim impcom As VistaDBCommand = conaccess.CreateCommand()
                Dim impTrans As VistaDBTransaction = conaccess.BeginTransaction()

                Try
                    impcom.CommandText = "AddToStats"
                    impcom.CommandType = CommandType.StoredProcedure
                    impcom.Transaction = impTrans


                    With impcom
                        .Parameters.Add("@SongID", VistaDBType.Int)
                        .Parameters.Add("@Usage", VistaDBType.Int)


                        ' PLSongs is indexed from 0, unlike the 1-based Collection used in
                        ' AddToStats.
                        For i = 0 To plprint.Count - 1

                            ' Entries with an empty LyricsFile are skipped, so only songs that
                            ' actually have lyrics text are counted.
                            If plprint.Item(i).Details.LyricsFile <> "" Then
                                Try
                                    With impcom
                                        .Parameters("@SongID").Value = plprint.Item(i).Details.SongID
                                        ' 2 is the same usage code that AddToStats passes for
                                        ' UsageType 2.
                                        .Parameters("@Usage").Value = 2  'lyrics only print

                                        impcom.ExecuteNonQuery()
                                    End With
                                Catch
                                End Try
                            End If


                        Next
                        ' Per-song errors were swallowed above, so the commit keeps every row that
                        ' did succeed.
                        impTrans.Commit()

                    End With
                Catch ex As Exception

                    ' Rollback runs only for errors outside the per-song Try. Errors from opening
                    ' the connection fall to the outer catch and are ignored.
                    impTrans.Rollback()

                End Try
            Catch

            End Try
            conaccess.Close()
        End Using

    End Sub
    ''' <summary>
    ''' Returns an empty string when no topic has this exact name, a fixed message when it does, or
    ''' the exception text when the query fails. Callers must treat any non-empty result as "do not
    ''' create".
    ''' </summary>
    Public Function CategoryExists(ByVal strcat As String) As String

        Dim result As String = ""


        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim cmdSelectKeys As New VistaDBCommand

            Try
                conAccess.Open()

                cmdSelectKeys.Connection = conAccess
                cmdSelectKeys.CommandType = CommandType.Text

                ' Single quotes are doubled so the name stays inside the SQL literal; a name
                ' written O'Neil is sent as 'O''Neil'.
                cmdSelectKeys.CommandText = "SELECT count(TopicID) from Topics where Topic = '" & Replace(strcat, "'", "''") & "'"

                Dim int As Integer = cmdSelectKeys.ExecuteScalar.ToString

                ' The count is converted from ExecuteScalar's string form. Any match, even one
                ' row, blocks the name.
                If int > 0 Then
                    result = "Category already exists!"
                End If
            Catch ex As Exception
                result = ex.Message
            End Try
            conAccess.Close()

        End Using

        Return result

    End Function

    ''' <summary>
    ''' No return type is declared, so the result comes back typed as Object. It holds a string with
    ''' the same three outcomes as CategoryExists: empty, fixed message, or error text.
    ''' </summary>
    Public Function LibraryExists(ByVal strLibrary As String)

        Dim result As String = ""
        Dim int As Integer = 0

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim cmdSelectKeys As New VistaDBCommand

            Try
                conAccess.Open()

                cmdSelectKeys.Connection = conAccess
                cmdSelectKeys.CommandType = CommandType.Text

                ' Counts SongBook rows with this name. A library name appears on every song row in
                ' that library, so any count above 0 means it exists.
                cmdSelectKeys.CommandText = "SELECT count(BookName) from SongBook where BookName = '" & Replace(strLibrary, "'", "''") & "'"

                int = cmdSelectKeys.ExecuteScalar.ToString

                If int > 0 Then
                    result = "Library already exists!"
                End If
            Catch ex As Exception
                result = ex.Message
            End Try
            conAccess.Close()

        End Using

        Return result

    End Function

    ''' <summary>
    ''' Same three-outcome check against PartsTable.PartName: empty when the name is free, a fixed
    ''' message when taken, or the exception text.
    ''' </summary>
    Public Function PartExists(ByVal strPart As String) As String

        Dim result As String = ""
        Dim int As Integer = 0

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim cmdSelectKeys As New VistaDBCommand

            Try
                conAccess.Open()

                cmdSelectKeys.Connection = conAccess
                cmdSelectKeys.CommandType = CommandType.Text

                cmdSelectKeys.CommandText = "SELECT count(PartID) from PartsTable where PartName = '" & Replace(strPart, "'", "''") & "'"

                int = cmdSelectKeys.ExecuteScalar.ToString

                If int > 0 Then
                    result = "Part already exists!"
                End If
            Catch ex As Exception
                result = ex.Message
            End Try
            conAccess.Close()

        End Using

        Return result

    End Function

    ''' <summary>
    ''' Deletes a part only when no SongImages row refers to it. Returns an empty string on success
    ''' and a message when the part is in use or the command fails.
    ''' </summary>
    Public Function DeletePart(ByVal intPartID As Integer) As String

        Dim result As String = ""
        Dim int As Integer = 0

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim cmdSelectKeys As New VistaDBCommand

            Try
                conAccess.Open()


                cmdSelectKeys.Connection = conAccess
                cmdSelectKeys.CommandType = CommandType.Text

                ' The in-use check runs first, on the same command, so deleting a part never
                ' leaves image rows pointing at a PartID that no longer exists.
                cmdSelectKeys.CommandText = "SELECT count(PartID) from SongImages where PartID = " & intPartID

                int = cmdSelectKeys.ExecuteScalar.ToString

                ' Even one image using the part blocks the delete. For example, a count of 2
                ' returns the message and runs no Delete.
                If int > 0 Then
                    result = "Cannot delete - Part Name is in use!"
                Else

                    ' The same command object is reused with new text. Its connection is still
                    ' open from the count query.
                    cmdSelectKeys.CommandText = "Delete from PartsTable where PartID = " & intPartID


                    cmdSelectKeys.ExecuteNonQuery()
                    result = ""
                End If
            Catch ex As Exception
                result = ex.Message
            End Try
            conAccess.Close()

        End Using

        Return result

    End Function

    ''' <summary>
    ''' Creates a library by inserting one SongBook row carrying just its name, unless any row with
    ''' that name already exists. Errors are ignored, so the caller gets no sign of failure.
    ''' </summary>
    Public Sub createLib(ByVal strLibrary As String)

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim cmdSelectKeys As New VistaDBCommand
            Dim int As Integer = 0

            Try
                conAccess.Open()

                cmdSelectKeys.Connection = conAccess
                cmdSelectKeys.CommandType = CommandType.Text

                ' The same name test as LibraryExists, repeated here so the insert is skipped when
                ' the library is already there.
                cmdSelectKeys.CommandText = "SELECT count(BookName) from SongBook where BookName = '" & Replace(strLibrary, "'", "''") & "'"

                int = cmdSelectKeys.ExecuteScalar.ToString

                If int = 0 Then
                    ' A positional insert: the two other columns get 0 and an empty string, so the
                    ' row holds the library name without a real song. setLibraries selects
                    ' distinct names, so this row and any song rows show as one library.
                    cmdSelectKeys.CommandText = "Insert into SongBook values(0,'','" & Replace(strLibrary, "'", "''") & "')"
                    cmdSelectKeys.ExecuteNonQuery()

                End If
            Catch ex As Exception

            End Try
            conAccess.Close()

        End Using
    End Sub

    ''' <summary>
    ''' Lets the user switch to another database file. It loops on the browse dialog until the user
    ''' cancels, re-picks the current file, or picks a file whose folder has a Pics subfolder. It
    ''' returns only after intDBselected is True, so the result is True on every path.
    ''' </summary>
    Public Function chgDBase() As Boolean
        'select or create new database
        Dim dfolder As String
        Dim intDBselected As Boolean = False


        ' The loop repeats only when the chosen folder has no Pics subfolder, so the user is asked
        ' to browse again.
        Do Until intDBselected = True
            ' Set at the top of each pass, so cancel and re-picking the current file both end the
            ' loop with no changes.
            intDBselected = True
            setDatabase() ' to set dbstring to the selected database
            ' An empty dbstring means the dialog was cancelled, and the current database means
            ' nothing would change. Both skip the switch.
            If dbstring = GlobalVar.dbConnections.curDBase Or dbstring = "" Then

            Else
                ' The folder of the chosen file is where the Pics subfolder must live.
                dfolder = My.Computer.FileSystem.GetFileInfo(dbstring).DirectoryName
                ' Sheet-music images are stored in Pics next to the database, so a database
                ' without that folder is refused.
                If My.Computer.FileSystem.DirectoryExists(dfolder & "\Pics") Then

                    ' A new dbConClass is built before the user setting is saved. curDBase and the
                    ' folder globals are then derived from the new connection object.
                    GlobalVar.dbConnections = New dbConClass()
                    GlobalVar.CurrentUser.dBaseName = dbstring
                    GlobalVar.CurrentUser.SaveDBaseName()
                    GlobalVar.dbConnections.curDBase = GlobalVar.CurrentUser.dBaseName
                    ' dataPath, audioFolder and defpicFolder all follow curDataPath from the new
                    ' connection object. picFolder below is built from the chosen file's own
                    ' folder.
                    GlobalVar.dataPath = GlobalVar.dbConnections.curDataPath

                    GlobalVar.audioFolder = GlobalVar.dataPath & "\Audio"

                    GlobalVar.defpicFolder = GlobalVar.dataPath & "\Pics"
                    GlobalVar.picFolder = dfolder & "\Pics"

                    Try
                        ' Sets the AppDomain's DataDirectory value, which is what a
                        ' |DataDirectory| token in a connection string resolves to. Failure is
                        ' ignored.
                        AppDomain.CurrentDomain.SetData("DataDirectory", GlobalVar.dbConnections.curDataPath) 'to point the app to the correct data directory
                    Catch ex As Exception
                    End Try
                    intDBselected = True

                Else


                    ' Names the folder that was checked and asks the user to pick another location
                    ' or copy the Pics folder there. Setting the flag to False below reopens the
                    ' dialog.
                    GlobalVar.gMsgResult = GlobalVar.ShowMessageBox("There is no associated 'Pics' folder in this location:" & vbNewLine & dfolder &
                                                                    vbNewLine & "This is required for storing sheet music." &
                                                                    vbNewLine & "Please browse to another location or copy the related pics folder to this directory",
                                                                    "No pics folder", "OK", "")

                    intDBselected = False

                End If

            End If
        Loop
        ' Always True here, because the loop exits only when intDBselected is True.
        Return intDBselected

    End Function

    ''' <summary>
    ''' Clears all VistaDB connection pools so idle pooled connections stop holding the database
    ''' file. The connection is created but never opened; errors are ignored.
    ''' </summary>
    Public Sub releasedb()

        Try
            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                VistaDBConnection.ClearAllPools()

                conAccess.Close()
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the Songs.TopicList summary column for songs that have topic links but an empty or
    ''' null list. Each list is the song's topic names sorted alphabetically and joined with ", ",
    ''' for example "Grace, Praise".
    ''' </summary>
    Public Sub ConcatStringtopics()
        ' select all songs without topic lists

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim selcmd As New VistaDBCommand
            Dim selcmd2 As New VistaDBCommand
            Dim reader As VistaDBDataReader
            Dim reader2 As VistaDBDataReader
            Dim intSongID As Integer
            Dim strTopics As String
            Dim intTopicCount As Integer

            conAccess.Open()

            selcmd.Connection = conAccess
            selcmd.CommandType = CommandType.Text

            ' The inner join returns one row per topic link, so a song with three topics is
            ' visited three times. Each visit rebuilds and writes the same string.
            selcmd.CommandText = "select Songs.SongID from songs inner join topiclink on Songs.SongID = TopicLink.SongID where (TopicList is null or TopicList = '')"

            selcmd2.Connection = conAccess
            selcmd2.CommandType = CommandType.Text

            ' intTopicCount is a first-item flag: 1 means no topic has been added yet, so no
            ' separator goes first.
            intTopicCount = 1

            Try

                reader = selcmd.ExecuteReader

                ' A second command runs queries and updates while this reader is still open on the
                ' same connection.
                Do While reader.Read
                    intSongID = reader.GetInt32(0)
                    'select topics from all topics where songs.songid = selected
                    selcmd2.CommandText = "Select topic from topics inner join topiclink on topiclink.topicid = topics.topicid and topiclink.songid = " & intSongID & " order by topic"
                    reader2 = selcmd2.ExecuteReader
                    ' Both the flag and the string are reset for every song, so one song's topics
                    ' never run into the next song's list.
                    intTopicCount = 1
                    strTopics = ""
                    Do While reader2.Read
                        ' The first topic is taken as it is. Each later one is appended after ",
                        ' ".
                        If intTopicCount = 1 Then
                            strTopics = reader2.GetString(0)
                            intTopicCount = 2
                        Else
                            strTopics = strTopics & ", " & reader2.GetString(0)
                        End If
                    Loop
                    reader2.Close()
                    ' A song whose links match no Topics row gets no update, so its TopicList
                    ' stays empty.
                    If strTopics <> "" Then
                        ' Quotes in topic names are doubled so the SQL literal stays intact.
                        selcmd2.CommandText = "Update songs set TopicList = '" & Replace(strTopics, "'", "''") & "' where songid = " & intSongID
                        selcmd2.ExecuteNonQuery()
                    End If
                Loop
                reader.Close()

            Catch ex As Exception
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try

        End Using

    End Sub

    ''' <summary>
    ''' Fills the Songs.Author summary column for songs that have author links but no author text.
    ''' Names are "Forename Surname", sorted by surname and then forename, joined with commas, and
    ''' the last separator becomes " and ".
    ''' </summary>
    Public Sub ConcatStringAuthors()
        ' select all songs without author lists

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim selcmd As New VistaDBCommand
            Dim selcmd2 As New VistaDBCommand
            Dim reader As VistaDBDataReader
            Dim reader2 As VistaDBDataReader
            Dim intSongID As Integer
            Dim strAuthors As String
            Dim strForename As String
            Dim strSurname As String
            Dim intAuthorCount As Integer

            Dim intlastComma As Integer

            conAccess.Open()

            selcmd.Connection = conAccess
            selcmd.CommandType = CommandType.Text

            ' As with topics, the join gives one row per author link, so a song with several
            ' authors is rebuilt and written once per link.
            selcmd.CommandText = "select Songs.SongID from songs inner join AuthorLink on Songs.SongID = AuthorLink.SongID where (songs.Author is null or songs.Author = '')"

            selcmd2.Connection = conAccess
            selcmd2.CommandType = CommandType.Text

            intAuthorCount = 1
            strForename = ""
            strSurname = ""
            Try

                reader = selcmd.ExecuteReader

                Do While reader.Read
                    intSongID = reader.GetInt32(0)
                    'select authors of the selected song
                    selcmd2.CommandText = "Select Forename, Surname from Author inner join Authorlink on Authorlink.Authorid = Author.Authorid and Authorlink.songid = " & intSongID & " order by surname, forename"
                    reader2 = selcmd2.ExecuteReader
                    intAuthorCount = 1
                    strAuthors = ""
                    Do While reader2.Read
                        strForename = reader2.GetString(0)
                        strSurname = reader2.GetString(1)
                        ' The space is added only when there is a forename, so an author with only
                        ' a surname gives just the surname, with no leading blank.
                        If strForename <> "" Then
                            strForename = strForename & " "
                        End If
                        ' As in ConcatStringtopics, the count acts only as a first-item flag for
                        ' placing the ", " separators.
                        If intAuthorCount = 1 Then
                            strAuthors = strForename & strSurname
                            intAuthorCount = 2
                        Else
                            strAuthors = strAuthors & ", " & strForename & strSurname
                        End If
                    Loop
                    reader2.Close()
                    If strAuthors <> "" Then
                        ' InStrRev finds the last ", ". For three authors A, B and C the string
                        ' "A, B, C" becomes "A, B and C". A single author has no comma and is left
                        ' unchanged.
                        intlastComma = InStrRev(strAuthors, ", ")
                        If intlastComma > 0 Then
                            ' Left keeps the text before the comma. Mid skips the comma and its
                            ' space (intlastComma + 2) so " and " replaces exactly those two
                            ' characters.
                            strAuthors = Left(strAuthors, intlastComma - 1) & " and " & Mid(strAuthors, intlastComma + 2)
                        End If
                        selcmd2.CommandText = "Update songs set Author = '" & Replace(strAuthors, "'", "''") & "' where songid = " & intSongID
                        selcmd2.ExecuteNonQuery()
                    End If
                Loop
                reader.Close()

            Catch ex As Exception
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try

        End Using

    End Sub


    ''' <summary>
    ''' Reloads dsAuthors into a table named "allAuthors" with AuthorID and Authorname sorted by
    ''' name. Any failure leaves dsAuthors as an empty DataSet without that table.
    ''' </summary>
    Public Sub setAuthords()
        ' A fresh DataSet is assigned before the query, so rows from a previous load never mix
        ' with the new ones.
        dsAuthors = New DataSet


        Try

            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                conAccess.Open()
                Dim da1 As VistaDBDataAdapter
                da1 = New VistaDBDataAdapter("Select AuthorID, Authorname from allauthors order by authorname", conAccess)

                ' Callers must read the table by the name "allAuthors" given here.
                da1.Fill(dsAuthors, "allAuthors")

                'Connection closed
                conAccess.Close()
            End Using
        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Reloads dsTopics into a table named "Topics", sorted by topic name. Failures leave an empty
    ''' DataSet.
    ''' </summary>
    Public Sub setTopicds()
        dsTopics = New DataSet

        Try
            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                conAccess.Open()
                Dim da4 As VistaDBDataAdapter
                da4 = New VistaDBDataAdapter("Select TopicID, Topic from Topics order by Topic", conAccess)

                da4.Fill(dsTopics, "Topics")

                conAccess.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the titles of songs linked to one author into dsAuthorSongs, table "AuthorSongs",
    ''' sorted by title. A song with several titles gives one row per title.
    ''' </summary>
    Public Sub setAuthorSongsds(ByVal intAuthorID As Integer)
        dsAuthorSongs = New DataSet

        Try

            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                conAccess.Open()

                Dim da5 As VistaDBDataAdapter

                ' The integer ID is concatenated directly into the SQL, which needs no quoting.
                da5 = New VistaDBDataAdapter("Select SongTitles.SongID, Title from SongTitles inner join AuthorLink on SongTitles.SongID = AuthorLink.SongID where AuthorLink.AuthorID = " & intAuthorID & " order by Title", conAccess)
                da5.Fill(dsAuthorSongs, "AuthorSongs")

                conAccess.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the titles of songs linked to one topic into dsTopicSongs, in a table named
    ''' "SongTitles", sorted by title. Failures leave an empty DataSet.
    ''' </summary>
    Public Sub TopicSongs(ByVal intTopicID As Integer)
        dsTopicSongs = New DataSet

        Try

            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                conAccess.Open()

                Dim da2 As VistaDBDataAdapter

                da2 = New VistaDBDataAdapter("Select SongTitles.SongID, Title from SongTitles inner join TopicLink on SongTitles.SongID = TopicLink.SongID where TopicLink.TopicID = " & intTopicID & " order by Title", conAccess)
                da2.Fill(dsTopicSongs, "SongTitles")

                conAccess.Close()
            End Using
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Fills a Song object from its Songs row. This covers the key and capo key with flat or sharp
    ''' spelling, display settings, page-per-screen counts derived from ImgToPage, and text fields,
    ''' giving null columns defaults. When the row is missing, only songGUID is cleared, which
    ''' callers can use as a not-found marker. Errors part way through leave the song partly filled.
    ''' </summary>
    Public Sub setThisSong(ByVal thisSong As Song, ByVal intSongID As Integer)
        ' The table inside this set is named "SongTitles" even though it holds a Songs row. The
        ' lookup further down uses the same name.
        Dim SongDataSet As New DataSet

        Try
            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                conAccess.Open()

                Dim da9 As New VistaDBDataAdapter("Select * from Songs where SongID = " & intSongID, conAccess)
                da9.Fill(SongDataSet, "SongTitles")


                conAccess.Close()
            End Using

            Dim dsSongTable As New DataTable
            Dim dsSongRow As DataRow
            dsSongTable = SongDataSet.Tables("SongTitles")
            ' Only exactly one matching row fills the song. Zero rows fall to the Else branch,
            ' which clears songGUID.
            If dsSongTable.Rows.Count = 1 Then

                dsSongRow = dsSongTable.Rows(0) ' The one row is selected
                Try
                    With thisSong

                        ' Both language fields come from the same Language column. The key objects
                        ' below are also built for that language.
                        .Eurokey = dsSongRow("Language").ToString
                        .sLanguage = dsSongRow("Language").ToString
                        .SongID = intSongID
                        ' The key must be created before anything else touches SongKey, because
                        ' CurrentKey, Minor and the flat flags are all set on this object.
                        .SongKey = New SongKey(dsSongRow("Language").ToString)
                        ' The stored key text is trimmed and passed through validKey before use,
                        ' as are the original and capo keys below.
                        .SongKey.CurrentKey = .SongKey.validKey(Trim(dsSongRow("SongKey").ToString))
                        .SongKey.Minor = CBool(dsSongRow("Minor"))
                        .SongKey.OriginalEnharmonic = .SongKey.validKey(Trim(dsSongRow("SongKey").ToString))
                        .SongKey.OriginalKey = .SongKey.validKey(.SongKey.CurrentKey)
                        .SongKey.originalkeyFlat = CBool(dsSongRow("keyFlat"))
                        ' Checks the stored keyFlat flag against the spelling getflat gives for
                        ' the current key. C (Do in solfège) is left alone. In other major keys
                        ' the computed value replaces the stored flag when they differ.
                        If .SongKey.getflat(.SongKey.CurrentKey) <> .SongKey.originalkeyFlat Then
                            If .SongKey.CurrentKey <> "C" And .SongKey.CurrentKey <> "Do" Then


                                ' For minor songs, the stored flag is kept for A, C, F and G and
                                ' their solfège names La, Do, Fa and Sol. Other minor keys take
                                ' the computed value.
                                If .SongKey.Minor Then
                                    Select Case .SongKey.CurrentKey
                                        Case "A", "C", "F", "G", "Do", "Fa", "La", "Sol"
                                        Case Else
                                            .SongKey.originalkeyFlat = .SongKey.getflat(.SongKey.CurrentKey)
                                    End Select
                                Else
                                    .SongKey.originalkeyFlat = .SongKey.getflat(.SongKey.CurrentKey)
                                End If
                            End If
                        End If
                        ' The working flat flag starts equal to the original, and chgFlat then
                        ' respells CurrentKey to match.
                        .SongKey.keyFlat = .SongKey.originalkeyFlat
                        .SongKey.chgFlat(.SongKey.CurrentKey)
                        ' 0 means the song starts untransposed.
                        .SongKey.TransValue = 0

                        ' The capo key uses the same language and minor setting and starts from
                        ' the song's current key. Its transpose target comes from the CapoKey
                        ' column.
                        .CapoKey = New SongKey(dsSongRow("Language").ToString)
                        .CapoKey.Minor = CBool(dsSongRow("Minor"))
                        .CapoKey.CurrentKey = .SongKey.CurrentKey
                        .CapoKey.TransposeKey = .SongKey.validKey(Trim(dsSongRow("CapoKey").ToString))
                        .CapoKey.setflat(.CapoKey.TransposeKey)
                        .CapoKey.chgFlat(.CapoKey.TransposeKey)

                        ' A null display flag means off. The same default applies to UseImage
                        ' below.
                        If IsDBNull(dsSongRow("DisplayCapo")) Then
                            .DisplayCapoChords = False
                        Else
                            .DisplayCapoChords = CBool(dsSongRow("DisplayCapo"))
                        End If


                        If IsDBNull(dsSongRow("UseImage")) Then
                            .UseImage = False
                        Else
                            .UseImage = CBool(dsSongRow("UseImage"))
                        End If

                        ' A null DefaultDisplay is taken as mode 0. curDisplay then starts from
                        ' whichever default applies.
                        If IsDBNull(dsSongRow("DefaultDisplay")) Then
                            .defaultDisplay = 0 ' default setting = full image with chords if available
                        Else
                            .defaultDisplay = CInt(dsSongRow("DefaultDisplay"))
                        End If

                        .curDisplay = .defaultDisplay


                        Dim LyricsPrintbox As New RichTextBoxPrintCtrl
                        LyricsPrintbox.Visible = False
                        LyricsPrintbox.WordWrap = False
                        LyricsPrintbox.Width = 5000
                        LyricsPrintbox.Height = 2000

                        ' SongFile must be set before getPages and getColour below, which read it.
                        .SongFile = Trim(dsSongRow("SongFile").ToString)

                        ' getPages runs once here and again after the page-per-screen counts are
                        ' final.
                        .getPages()

                        ' The font size is copied into DisplayFsize, so later display changes
                        ' start from the stored size.
                        .fSize = CSng(dsSongRow("FSize"))
                        .DisplayFsize = .fSize

                        .getColour(.SongFile)

                        If IsDBNull(dsSongRow("Author")) Then
                            .Author = ""
                        Else
                            .Author = dsSongRow("Author").ToString

                        End If
                        If IsDBNull(dsSongRow("CopyrightInfo")) Then
                            .CopyInfo = ""
                        Else
                            .CopyInfo = dsSongRow("CopyrightInfo").ToString
                        End If

                        ' A TopicList column that is missing or unreadable gives an empty topic
                        ' string instead of aborting the load.
                        Try
                            .TopicStr = dsSongRow("TopicList").ToString
                        Catch
                            .TopicStr = ""
                        End Try

                        ' Looks up the Bible-reference text for the song in GlobalVar.myBibleRefs.
                        ' Any failure, such as a missing entry, gives an empty string.
                        Try
                            .BibleRefstr = GlobalVar.myBibleRefs(.mySongBiblerefs)
                        Catch
                            .BibleRefstr = ""
                        End Try

                        .defTitle = Trim(dsSongRow("DefaultTitle").ToString)
                        .Melody = Trim(dsSongRow("Melody").ToString)
                        .AudioPath = Trim(dsSongRow("AudioPath").ToString)
                        .Notes = Trim(dsSongRow("Notes").ToString)
                        .ImgToPage = CInt(dsSongRow("ImgToPage"))
                        .ppsMusic = CInt(dsSongRow("ppsMusic"))
                        .ppsChords = CInt(dsSongRow("ppsChords"))
                        .ppsBoth = CInt(dsSongRow("ppsBoth"))
                        Dim strimg As String
                        ' ImgToPage is read as six zero-padded digits: the first pair is ppsBoth,
                        ' the middle pair ppsChords and the last pair ppsMusic. For example, 20301
                        ' becomes "020301", giving ppsBoth 2, ppsChords 3 and ppsMusic 1.
                        strimg = Format(.ImgToPage, "000000")

                        ' Each count is decoded only when the stored pps column is 0. A non-zero
                        ' stored value wins over the packed ImgToPage digits.
                        If .ppsBoth = 0 Then
                            If .ImgToPage > 10000 Then
                                .ppsBoth = .ImgToPage \ 10000
                            Else
                                .ppsBoth = 1
                            End If
                        End If
                        ' ppsMusic always comes from the last two digits. ImgToPage 5 gives
                        ' "000005", so ppsMusic is 5.
                        If .ppsMusic = 0 Then
                            .ppsMusic = CInt(Mid(strimg, 5, 2))
                        End If
                        ' Values of 100 or less have no chords digits, so ppsChords falls back to
                        ' 1. Values of 10000 or less likewise give ppsBoth 1 above.
                        If .ppsChords = 0 Then
                            If .ImgToPage > 100 Then
                                .ppsChords = CInt(Mid(strimg, 3, 2))
                            Else
                                .ppsChords = 1
                            End If
                        End If
                        ' Runs again now that ImgToPage and the three pps counts are final.
                        .getPages()
                        ' A null tempo defaults to 120, and a null measure to 4.
                        If IsDBNull(dsSongRow("Tempo")) Then
                            .Tempo = 120
                        Else
                            .Tempo = CInt(dsSongRow("Tempo"))
                        End If
                        If IsDBNull(dsSongRow("Measure")) Then
                            .Measure = 4
                        Else
                            .Measure = CInt(dsSongRow("Measure"))
                        End If
                        If IsDBNull(dsSongRow("FirstLine")) Then
                            .FirstLine = ""
                        Else
                            .FirstLine = dsSongRow("FirstLine").ToString
                        End If
                        If IsDBNull(dsSongRow("LyricsFile")) Then
                            .LyricsFile = ""
                        Else
                            .LyricsFile = dsSongRow("LyricsFile").ToString
                        End If
                        If IsDBNull(dsSongRow("LyricsText")) Then
                            .Lyrics = ""
                        Else
                            .Lyrics = dsSongRow("LyricsText").ToString
                        End If

                        .SongType = CInt(dsSongRow("SongType"))
                        Try
                            .SBsong = CBool(dsSongRow("SBSong"))
                        Catch ex As Exception
                            .SBsong = False
                        End Try
                        If IsDBNull(dsSongRow("songGUID").ToString) Then

                            .songGUID = ""

                        Else
                            .songGUID = dsSongRow("songGUID").ToString

                        End If
                        If IsDBNull(dsSongRow("publisherID")) Then
                            .PublisherID = 0

                        Else
                            .PublisherID = CInt(dsSongRow("publisherID"))

                        End If
                        If IsDBNull(dsSongRow("PMboxID")) Then

                            .PMBoxID = 0

                        Else
                            .PMBoxID = CInt(dsSongRow("PMboxID"))

                        End If
                        ' With no musicKey stored, the English music key falls back to the song's
                        ' current key. MusicKey then holds the translated form for the song's
                        ' language.
                        If IsDBNull(dsSongRow("musicKey")) Then

                            .EnglishMusicKey = .SongKey.CurrentKey

                        Else
                            .EnglishMusicKey = dsSongRow("musicKey").ToString

                        End If
                        .MusicKey = GlobalVar.translatedKey(.EnglishMusicKey, .sLanguage, 0)

                        If IsDBNull(dsSongRow("CCLINumber").ToString) Then
                            .CCLINumber = ""
                        Else
                            .CCLINumber = dsSongRow("CCLINumber").ToString
                        End If
                        ' These columns may be absent from a given database file. columnexists
                        ' checks first so their absence gives the defaults instead of an
                        ' exception.
                        If columnexists("songnumber", dsSongRow) Then
                            If IsDBNull(dsSongRow("songnumber").ToString) Then
                                .ArchiveNumber = ""
                            Else
                                .ArchiveNumber = dsSongRow("songnumber").ToString
                            End If
                        Else
                            .ArchiveNumber = ""
                        End If
                        ' DisablePrint and DisableUpload default to False both when the column is
                        ' missing and when it is null.
                        If columnexists("disableprint", dsSongRow) Then
                            If dsSongRow.IsNull("disableprint") Then
                                .DisablePrint = False
                            Else
                                .DisablePrint = CBool(dsSongRow("disableprint"))
                            End If
                        Else
                            .DisablePrint = False
                        End If
                        If columnexists("disableupload", dsSongRow) Then
                            If dsSongRow.IsNull("disableupload") Then
                                .DisableUpload = False
                            Else
                                .DisableUpload = CBool(dsSongRow("disableupload"))
                            End If
                        Else
                            .DisableUpload = False
                        End If

                    End With
                Catch ex As Exception
                End Try
            Else
                ' No matching row: an empty songGUID tells the caller that nothing was loaded.
                thisSong.songGUID = ""
                ' nothing in the database
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds GlobalVar.colLibraries with each distinct library name, trimmed of trailing spaces,
    ''' sorted, and used as both value and key. An error while reading is ignored and leaves the
    ''' names read so far.
    ''' </summary>
    Public Sub setLibraries()

        Dim reader As VistaDBDataReader
        Dim selectLibraryv As New VistaDBCommand

        ' A new collection is assigned before the query, so a failed load leaves an empty
        ' collection instead of the previous list.
        GlobalVar.colLibraries = New Collection

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            conAccess.Open()

            Try
                selectLibraryv.Connection = conAccess
                selectLibraryv.CommandType = CommandType.Text

                ' RTRIM folds names that differ only in trailing padding into one, so the
                ' Collection keys below stay unique.
                selectLibraryv.CommandText = "Select distinct RTRIM(BookName) as BookName from SongBook order by Bookname"
                reader = selectLibraryv.ExecuteReader
                Do While reader.Read

                    Dim LibraryName As String = reader.GetString(0)

                    ' The name is also the key, so callers can test membership or fetch a library
                    ' by name.
                    GlobalVar.colLibraries.Add(LibraryName, LibraryName)

                Loop
            Catch

            End Try
            conAccess.Close()
        End Using

    End Sub
    ''' <summary>
    ''' Sets Maintdate to now on every song whose ID appears in strID. strID is put into IN(...) as
    ''' given, so it must be a comma-separated list of numeric IDs, such as "3,7,12". Errors are
    ''' ignored.
    ''' </summary>
    Public Sub updateSongDate(ByVal strID As String)

        Dim selectINImportv As New VistaDBCommand

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)

            conAccess.Open()

            Try
                selectINImportv.Connection = conAccess
                selectINImportv.CommandType = CommandType.Text
                selectINImportv.CommandText = "Update Songs set Maintdate = GETDATE() where songID in(" & strID & ")"
                selectINImportv.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            conAccess.Close()

        End Using
    End Sub

    ''' <summary>
    ''' Reads a comma-separated text file and inserts each line as a CountryCodes row (code, name).
    ''' A bad line shows its error in a message box and the loop goes on to the next line.
    ''' </summary>
    Public Sub importcountries()
        Dim historyFile As String
        Dim code As String = ""
        Dim name As String = ""

        historyFile = ""

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)

            Dim selectImportv As New VistaDBCommand
            Dim selectINImportv As New VistaDBCommand

            conAccess.Open()

            selectImportv.Connection = conAccess
            selectImportv.CommandType = CommandType.Text

            ' historyFile is the path the reader opens. It is set to an empty string above.
            Using objDR As New System.IO.StreamReader(historyFile)
                Do While Not objDR.EndOfStream
                    Try
                        Dim strln As String = objDR.ReadLine()
                        ' Split on commas: the first field is the code and the second the name. A
                        ' line with no comma has no second field, throws, and is reported by the
                        ' catch below.
                        Dim itms() As String = Split(strln, ",")

                        ' Underscores in the code become commas, so a code written "A_B" is stored
                        ' as "A,B". A comma cannot appear literally because it separates the
                        ' fields.
                        code = Replace(itms(0).ToString, "_", ",")
                        code = Replace(code, "'", "''")
                        name = itms(1).ToString

                        ' Columns are filled by position: code first, then name. Quotes in both
                        ' are doubled.
                        selectImportv.CommandText = "Insert into CountryCodes values('" & code & "','" & Replace(name, "'", "''") & "')"

                        selectImportv.ExecuteNonQuery()

                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                Loop
                objDR.Close()
            End Using

            conAccess.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Rebuilds GlobalVar.colCountries from CountryCodes, sorted by country name. Each name is
    ''' stored under its country code as the key. A repeated code throws on Add, and the catch stops
    ''' loading at that point.
    ''' </summary>
    Public Sub setCountries()

        Dim reader As VistaDBDataReader
        Dim selc As New VistaDBCommand

        GlobalVar.colCountries = New Collection

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            conAccess.Open()

            Try
                selc.Connection = conAccess
                selc.CommandType = CommandType.Text

                selc.CommandText = "Select distinct countryname, countrycode from countrycodes order by countryname"
                reader = selc.ExecuteReader
                Do While reader.Read

                    Dim countryName As String = reader.GetString(0)
                    Dim countryCode As String = reader.GetString(1)

                    ' Value first, key second: callers look up a country name by its code.
                    GlobalVar.colCountries.Add(countryName, countryCode)

                Loop
            Catch

            End Try
            conAccess.Close()
        End Using

    End Sub
    ''' <summary>
    ''' Declares the twelve tag parameters (melody, paths, titles, tempo, measure, text fields,
    ''' Bible reference and CCLI number) on a command the caller supplies. Values are left for the
    ''' caller to set. Returns False after showing the message when declaring fails.
    ''' </summary>
    Public Function addTagsparams(ByVal commd As VistaDBCommand) As Boolean
        Dim commParts As VistaDBCommand

        ' Assumes success; only the catch below changes the result.
        addTagsparams = True
        Try
            commParts = commd
            'pickup melody, firstline, tempo, measure and default title, copyright, audio path, notes
            With commParts
                ' Only the names and types are fixed here. The caller must fill every value before
                ' executing the command.
                .Parameters.Add("@Melody", VistaDBType.Char)
                .Parameters.Add("@AudioPath", VistaDBType.NVarChar)
                .Parameters.Add("@Notes", VistaDBType.NVarChar)
                .Parameters.Add("@DefaultTitle", VistaDBType.NVarChar)

                .Parameters.Add("@Tempo", VistaDBType.Int)
                .Parameters.Add("@Measure", VistaDBType.Int)

                .Parameters.Add("@FirstLine", VistaDBType.NVarChar)
                .Parameters.Add("@Author", VistaDBType.NVarChar)
                .Parameters.Add("@CopyrightInfo", VistaDBType.NVarChar)
                .Parameters.Add("@TopicList", VistaDBType.NVarChar)
                .Parameters.Add("@Bibleref", VistaDBType.NText)
                .Parameters.Add("@CCLINumber", VistaDBType.NVarChar)
            End With
            addTagsparams = True
        Catch ex As Exception
            ' Any exception while adding parameters gives False, so the caller can stop before
            ' executing a half-declared command.
            addTagsparams = False
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try

    End Function

    ''' <summary>
    ''' Returns the Bible book list (BookID, BookDesc, numChapters) in book order. It queries only
    ''' when dsBible is Nothing and otherwise returns the cached set.
    ''' </summary>
    Public Function BibleDataSet() As DataSet

        ' The cache ignores later language changes until clearalldatasets sets dsBible back to
        ' Nothing.
        If dsBible Is Nothing Then

            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                Try
                    Dim da7 As VistaDBDataAdapter
                    ' Assigned before the query, so a failed load caches an empty DataSet and
                    ' returns it on every later call until the cache is cleared.
                    dsBible = New DataSet
                    Dim strsql As String = ""

                    ' Each language reads its own description column but aliases it to BookDesc,
                    ' so consumers use one column name. Languages not listed use the English
                    ' column.
                    Select Case GlobalVar.CurrentUser.UserLanguage
                        Case "English"
                            strsql = "Select BookID, BookDesc, numChapters from Bible order by BookID"
                        Case "French"
                            strsql = "Select BookID, BookDescFR as BookDesc, numChapters from Bible order by BookID"
                        Case "German"
                            strsql = "Select BookID, BookDescGer as BookDesc, numChapters from Bible order by BookID"
                        Case Else
                            strsql = "Select BookID, BookDesc, numChapters from Bible order by BookID"
                    End Select
                    ' The connection is never opened explicitly. The data adapter's Fill opens a
                    ' closed connection itself and closes it again afterwards.
                    da7 = New VistaDBDataAdapter(strsql, conAccess)
                    da7.Fill(dsBible)

                    conAccess.Close()
                Catch ex As Exception

                End Try
            End Using
        End If
        ' Never Nothing after this method runs, because dsBible is assigned before any query that
        ' could fail.
        Return dsBible

    End Function

    ''' <summary>
    ''' Builds a fresh set of the distinct Bible references used by songs. Each reference is the
    ''' book name, a space, the chapter cast to char, a colon and the verses, with ordering by book,
    ''' chapter and verses. Only the default branch adds a per-reference song count.
    ''' </summary>
    Public Function BibleRefsDataSet() As DataSet
        Dim da10 As VistaDBDataAdapter
        Dim ds10 As New DataSet

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)

            Try

                Dim strSQLst As String = ""
                ' French and German use the translated book-name columns. Every other language,
                ' including English, uses BookDesc.
                Select Case GlobalVar.CurrentUser.UserLanguage
                    Case "French"
                        strSQLst = "select distinct BibleLink.BookID, BookDescFr + ' ' + CAST(Chapter as char) + ':' + Verses as reference, BookDescFr as Book, Chapter, Verses" _
                                   & " from Bible inner join BibleLink on BibleLink.BookID = Bible.BookID" _
                                   & " group by Biblelink.BookID, BookDescFr + ' ' + CAST(Chapter as char) + ':' + Verses, BookDescFr, Chapter, Verses" _
                                   & " order by biblelink.bookid, chapter, verses"
                    Case "German"
                        strSQLst = "select distinct BibleLink.BookID, BookDescGer + ' ' + CAST(Chapter as char) + ':' + Verses as reference, BookDescGer as Book, Chapter, Verses" _
                                   & " from Bible inner join BibleLink on BibleLink.BookID = Bible.BookID" _
                                   & " group by Biblelink.BookID, BookDescGer + ' ' + CAST(Chapter as char) + ':' + Verses, BookDescGer, Chapter, Verses" _
                                   & " order by biblelink.bookid, chapter, verses"
                    Case Else

                        ' Only this branch selects count(songid) as Songs, so consumers cannot
                        ' count on that column when the French or German query runs.
                        strSQLst = "select distinct BibleLink.BookID, BookDesc + ' ' + CAST(Chapter as char) + ':' + Verses as reference, BookDesc as Book, Chapter, Verses, count(songid) as Songs" _
                                   & " from Bible inner join BibleLink on BibleLink.BookID = Bible.BookID" _
                                   & " group by Biblelink.BookID, BookDesc + ' ' + CAST(Chapter as char) + ':' + Verses, BookDesc, Chapter, Verses" _
                                   & " order by biblelink.bookid, chapter, verses"


                End Select
                ' Fill opens the unopened connection itself. An error leaves ds10 empty, and the
                ' empty set is returned.
                da10 = New VistaDBDataAdapter(strSQLst, conAccess)

                da10.Fill(ds10)

                conAccess.Close()
            Catch ex As Exception

            End Try
        End Using
        ' A new DataSet is built on every call; nothing here is cached.
        Return ds10
    End Function

    ''' <summary>
    ''' Sets UseImage and DefaultDisplay on every song from the current user's DisplayMode, then
    ''' copies the mode into the Song objects already in GlobalVar.curSongs. Returns an empty string
    ''' on success or the exception message.
    ''' </summary>
    Public Function chgDisplaymodeAll(ByVal intMode As Integer) As String
        'change display Mode for all songs / at all levels including topic picks and authors

        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Try

                conAccess.Open()
                Dim intUseImage As Integer
                Dim cmd = New VistaDBCommand With {
                    .Connection = conAccess,
                    .CommandType = CommandType.Text
                }
                ' UseImage is 1 only for display mode 1; every other mode stores 0.
                If GlobalVar.CurrentUser.DisplayMode = 1 Then
                    intUseImage = 1

                Else
                    intUseImage = 0
                End If
                ' No WHERE clause: every song row gets the same settings.
                cmd.CommandText = "Update songs set UseImage = " & intUseImage & ", DefaultDisplay = " & GlobalVar.CurrentUser.DisplayMode
                ' The in-memory songs are updated only when the database reported at least one
                ' changed row, so both stay in step.
                If cmd.ExecuteNonQuery > 0 Then

                    ' curSongs may not be loaded yet; the check avoids a null reference in that
                    ' case.
                    If GlobalVar.curSongs IsNot Nothing Then
                        For Each ssong As Song In GlobalVar.curSongs
                            ssong.defaultDisplay = GlobalVar.CurrentUser.DisplayMode
                        Next
                    End If

                End If
                ' The result is set only after every step above succeeds. Any exception replaces
                ' it with its message.
                chgDisplaymodeAll = ""
            Catch ex As Exception

                chgDisplaymodeAll = ex.Message
            End Try
            conAccess.Close()
        End Using

    End Function

    ''' <summary>
    ''' Decodes the packed ImgToPage number into the separate ppsBoth, ppsChords and ppsMusic
    ''' columns. This covers every song whose three columns are all still 0, so it only acts on rows
    ''' not decoded before.
    ''' </summary>
    Public Sub updateppsfields()
        ' any song that does not have the ppsfields updated - need to do so
        Dim intisongID As Integer = 0
        Dim ImgToPage As Integer = 0
        Dim intPpsChords As Integer = 0
        Dim intPpsMusic As Integer = 0
        Dim intPpsboth As Integer = 0


        Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString)

            Dim cmdSelectparam As New VistaDBCommand

            Dim cmdupd As New VistaDBCommand

            Try

                conAccess.Open()
                cmdSelectparam.Connection = conAccess
                cmdSelectparam.CommandType = CommandType.Text

                ' Only rows with all three counts at 0 are chosen, so running this again leaves
                ' already decoded songs alone.
                cmdSelectparam.CommandText = "SELECT songID, ImgToPage from songs where ppsboth = 0 and ppschords = 0 and ppsmusic = 0"

                cmdupd.Connection = conAccess
                cmdupd.CommandType = CommandType.Text

                Try

                    Dim reader As VistaDBDataReader = cmdSelectparam.ExecuteReader
                    Do While reader.Read
                        intisongID = reader.GetInt32(0)
                        ImgToPage = reader.GetInt32(1)
                        ' Values above 10000 carry a ppsBoth part in the ten-thousands. Values of
                        ' 10000 or less give ppsBoth 0 here, while setThisSong uses 1 for the same
                        ' case.
                        If ImgToPage > 10000 Then

                            ' A value of 100000 or more has an extra leading 1 that is dropped.
                            ' For example, 120305 gives 120305 \ 10000 - 10 = 2, and 120305 -
                            ' 100000 - 20000 leaves 305.
                            If ImgToPage >= 100000 Then
                                intPpsboth = ImgToPage \ 10000 - 10
                                ImgToPage = ImgToPage - 100000 - 10000 * intPpsboth
                            Else
                                ' For example, 20305 gives ppsBoth 20305 \ 10000 = 2 and leaves
                                ' 20305 - 20000 = 305.
                                intPpsboth = ImgToPage \ 10000
                                ImgToPage = ImgToPage - 10000 * intPpsboth
                            End If
                        Else
                            intPpsboth = 0
                        End If
                        ' The hundreds carry ppsChords: 305 gives 3 with 5 left over. Values of
                        ' 100 or less give ppsChords 1 and keep the whole value as music.
                        If ImgToPage > 100 Then
                            intPpsChords = ImgToPage \ 100
                            ImgToPage = ImgToPage - 100 * intPpsChords
                        Else
                            intPpsChords = 1
                        End If
                        ' Whatever is left is ppsMusic: 5 in the examples above. A small value
                        ' such as 50 gives ppsBoth 0, ppsChords 1 and ppsMusic 50.
                        intPpsMusic = ImgToPage
                        cmdupd.CommandText = "Update songs set ppsChords = " & intPpsChords & ", ppsMusic = " & intPpsMusic & ", ppsBoth = " & intPpsboth & " where songid = " & intisongID
                        cmdupd.ExecuteNonQuery()
                    Loop
                    reader.Close()

                Catch

                End Try
            Catch
            End Try
            conAccess.Close()
        End Using


    End Sub

    ''' <summary>
    ''' Rewrites the SongImages rows for one song from an in-memory collection of PMParts, on a
    ''' command the caller supplies with its connection and transaction. Pages get positions
    ''' numbered straight through all parts, and the page objects are updated with those numbers.
    ''' Returns an empty string on success or an error text.
    ''' </summary>
    Public Function UpdateImages(ByVal cmd As VistaDBCommand, intID As Integer, pcol As Collection, _
                                 ByVal thisSong As Song, ByVal strnewkey As String,
                                 ByVal strprevkey As String) As String
        Dim i As Integer
        Dim intPageNo As Integer
        Try

            With cmd

                ' The command is shared with other steps, so earlier parameters are cleared before
                ' the delete runs.
                .Parameters.Clear()

                ' All existing image rows for the song are deleted first, so the inserts below
                ' replace the set instead of adding to it.
                .CommandText = "Delete from songimages where songID = " & intID
                .CommandType = CommandType.Text
                .ExecuteNonQuery()
                ' An empty collection leaves the song with no image rows and counts as success.
                If pcol.Count = 0 Then
                    Return ""
                End If


                ' One stored-procedure command is reused for every page. SongID is set once and
                ' the other values are overwritten on each pass.
                .CommandText = "AddSongimage"
                .CommandType = CommandType.StoredProcedure

                .Parameters.Add("@SongID", VistaDBType.Int)
                .Parameters("@SongID").Value = intID
                .Parameters.Add("@ImgPath", VistaDBType.NVarChar)
                .Parameters.Add("@Posn", VistaDBType.SmallInt)
                .Parameters.Add("@imgAnnot", VistaDBType.NVarChar)
                .Parameters.Add("@JumpMark", VistaDBType.NVarChar)
                .Parameters.Add("@JumpMarkType", VistaDBType.Int)
                .Parameters.Add("@musicKey", VistaDBType.NVarChar)
                .Parameters.Add("@PartID", VistaDBType.Int)


                ' The song's current Images part is reset to start at page 1, which matches the
                ' first position written below.
                thisSong.Images.pageStart = 1
                intPageNo = 1
                ' Parts are taken in collection order (1-based) and their pages in list order
                ' (0-based). That order decides the stored positions.
                For i = 1 To pcol.Count
                    Dim tPart As PMPart
                    tPart = pcol.Item(i)
                    Dim tpgecol As New Collection
                    Dim tpg As MusicPage
                    Dim j As Integer
                    ' For example, a part with 2 pages followed by a part with 3 gives Posn 1 to 5
                    ' and PageNoPart 1, 2, 1, 2, 3.
                    For j = 0 To tPart.Count - 1
                        tpg = tPart.Item(j)
                        .Parameters("@ImgPath").Value = tpg.thisImagePath
                        .Parameters("@imgAnnot").Value = tpg.pageAnnotPath
                        ' The page objects are changed in place. Image and annotation numbers both
                        ' take the song-wide position, while PageNoPart counts within its own
                        ' part.
                        tpg.PageNoAnnot = intPageNo
                        tpg.PageNoImg = intPageNo
                        tpg.PageNoPart = j + 1
                        ' Positions run on across parts without restarting. getAllSongParts
                        ' depends on this: it splits parts wherever the PartID changes in Posn
                        ' order.
                        .Parameters("@Posn").Value = intPageNo
                        intPageNo = intPageNo + 1
                        ' A missing jump mark is stored as an empty string.
                        If tpg.pageJumpMark Is Nothing Then
                            tpg.pageJumpMark = ""
                        End If
                        .Parameters("@JumpMark").Value = tpg.pageJumpMark
                        .Parameters("@JumpMarkType").Value = tpg.JumpMarkType
                        .Parameters("@musicKey").Value = tPart.ImageKey
                        .Parameters("@PartID").Value = tPart.PartID
                        ' A call that reports zero rows stops the rewrite with a message. Pages
                        ' written before it stay in place within the caller's transaction.
                        If cmd.ExecuteNonQuery = 0 Then
                            Return "Could not update music pages"
                        End If
                    Next
                Next


            End With
            ' Reached only after every page of every part was written.
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Makes a packed, timestamped copy of a database file and returns the copy's full path, or an
    ''' empty string when the pack or rename fails. The source file itself is only read.
    ''' </summary>
    Public Function PackDB4db(ByVal strcon As String) As String
        ' backup and pack db4


        Dim strDBPath As String = My.Computer.FileSystem.GetFileInfo(strcon).Directory.ToString
        ' The working copy has a fixed name in the source file's folder and is overwritten on each
        ' run (the True argument to CopyFile).
        Dim ts As String = strDBPath & "\PM4copyjubaldb.vdb4"
        ' The final name holds the date and a time with underscores for colons, so each run in a
        ' different second gets its own file.
        Dim tns As String = "PM4copy" & Format(Date.Today, "dd_MM_yyyy") & " " & Replace(TimeString, ":", "_") & ".vdb5"
        ' The copy is outside any Try, so a failed copy throws to the caller instead of returning
        ' an empty string.
        My.Computer.FileSystem.CopyFile(strcon, ts, True)

        Try
            Try
                ' Only the copy is packed and renamed; the original file stays untouched.
                VistaDB.DDA.VistaDBEngine.Connections.OpenDDA().PackDatabase(ts, Nothing, False, Nothing)
                ' RenameFile takes just the new file name, so the renamed copy stays in the same
                ' folder, which is what the returned path assumes.
                My.Computer.FileSystem.RenameFile(ts, tns)
                Return strDBPath & "\" & tns

            Catch
            End Try
        Catch ex As Exception
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")

        End Try
        ' Reached when the pack or rename failed, which the inner catch swallowed.
        Return ""
    End Function
    ''' <summary>
    ''' True when the row's table has a column of this name. Loaders use it before reading optional
    ''' columns so a missing column gives a default instead of an exception.
    ''' </summary>
    Public Function columnexists(ByVal strcol As String, ByVal dr As DataRow) As Boolean

        If dr.Table.Columns.Contains(strcol) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Imports the topics of one song from the dataset's "Topics" table. Each name goes through
    ''' AddTopic, which hands back the topic's ID in an output parameter, and that ID is linked to
    ''' the song through AddSongTopic. Returns an empty string when the table is missing or every
    ''' topic succeeds, otherwise "Topics - " and the error.
    ''' </summary>
    Public Function UpdateTopics(ByVal cmd As VistaDBCommand, ByVal intID As Integer, _
                                  ds As DataSet) As String
        'Add topics
        Dim intTopicID As Integer
        UpdateTopics = ""

        ' Without a "Topics" table nothing is done and the result stays empty, so songs without
        ' topics import cleanly.
        If ds.Tables.Contains("Topics") Then

            Try
                With cmd
                    For Each dr As DataRow In ds.Tables("Topics").Rows


                        ' The same command alternates between two procedures, so its parameters
                        ' are cleared and declared again for each call.
                        .Parameters.Clear()
                        .CommandText = "AddTopic"
                        .CommandType = CommandType.StoredProcedure

                        .Parameters.Add("@Topic", VistaDBType.NVarChar)
                        .Parameters.Add("@Identity", VistaDBType.Int)

                        ' @Identity is an output parameter; its value is read back after the
                        ' execute below.
                        .Parameters("@Identity").Direction = ParameterDirection.Output

                        .Parameters("@Topic").Value = dr("Topic")

                        cmd.ExecuteNonQuery()

                        ' A non-positive ID means no topic ID came back, and the link step is
                        ' skipped for this row.
                        intTopicID = CInt(cmd.Parameters("@Identity").Value)

                        If intTopicID > 0 Then

                            .Parameters.Clear()
                            .CommandText = "AddSongTopic"
                            .CommandType = CommandType.StoredProcedure

                            .Parameters.Add("@SongID", VistaDBType.Int)
                            .Parameters("@SongID").Value = intID

                            .Parameters.Add("@TopicID", VistaDBType.Int)
                            .Parameters("@TopicID").Value = intTopicID

                            ' A failed link is ignored, so one bad link does not stop the
                            ' remaining topics.
                            Try
                                cmd.ExecuteNonQuery()
                            Catch
                            End Try
                        End If
                    Next
                    UpdateTopics = ""
                End With
            Catch ex As Exception
                UpdateTopics = "Topics - " & ex.Message
            End Try


        End If
    End Function
    ''' <summary>
    ''' Imports the authors of one song from the dataset's "Authors" table. AddAuthor returns an
    ''' author ID for each surname and forename pair, and AddSongAuthor links that author to the
    ''' song. Returns an empty string on success or when the table is missing, otherwise "Author - "
    ''' and the error.
    ''' </summary>
    Public Function UpdateAuthors(ByVal cmd As VistaDBCommand, ByVal intID As Integer, ds As DataSet) As String


        Dim intAuthorID As Integer

        UpdateAuthors = ""
        ' Songs without an "Authors" table are skipped, and the result stays empty.
        If ds.Tables.Contains("Authors") Then
            ' Add authors, create new also if necessary
            Try
                With cmd

                    ' Each row resets the shared command's parameters, so leftovers from the
                    ' previous procedure never reach the next call.
                    For Each dr As DataRow In ds.Tables("Authors").Rows

                        .Parameters.Clear()
                        .CommandText = "AddAuthor"
                        .CommandType = CommandType.StoredProcedure

                        With cmd
                            .Parameters.Add("@Surname", VistaDBType.NVarChar)
                            .Parameters.Add("@Forename", VistaDBType.NVarChar)
                            .Parameters.Add("@Identity", VistaDBType.Int)
                            .Parameters("@Identity").Direction = ParameterDirection.Output
                            cmd.Parameters("@Surname").Value = dr("Surname")
                            cmd.Parameters("@Forename").Value = dr("Forename")
                        End With

                        cmd.ExecuteNonQuery()

                        ' The output parameter carries the ID from AddAuthor; a value of 0 or less
                        ' skips the link.
                        intAuthorID = CInt(cmd.Parameters("@Identity").Value)

                        If intAuthorID > 0 Then

                            .Parameters.Clear()
                            .CommandText = "AddSongAuthor"
                            .CommandType = CommandType.StoredProcedure

                            With cmd
                                .Parameters.Add("@AuthorID", VistaDBType.Int)
                                .Parameters.Add("@SongID", VistaDBType.Int)

                                .Parameters("@SongID").Value = intID
                                .Parameters("@AuthorID").Value = intAuthorID

                                ' Unlike the topic links, this execute has no inner Try. A failure
                                ' ends the loop in the outer catch, and the remaining authors are
                                ' not linked.
                                cmd.ExecuteNonQuery()
                            End With
                        End If

                    Next
                    UpdateAuthors = ""
                End With
            Catch ex As Exception
                UpdateAuthors = "Author - " & ex.Message
            End Try
        End If

    End Function

    ''' <summary>
    ''' Inserts one BibleLink row per "BibleRefs" row for the song. BookID and Chapter go in as
    ''' integers and Verses as a quoted string. A failure returns the failing SQL text with the
    ''' message.
    ''' </summary>
    Public Function UpdateBible(ByVal cmd As VistaDBCommand, ByVal intID As Integer, ds As DataSet) As String
        UpdateBible = ""
        'Update Bible links
        If ds.Tables.Contains("BibleRefs") Then

            Try
                With cmd

                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    ' CommandType is set to Text once for the whole loop; only CommandText changes
                    ' per row.
                    For Each dr As DataRow In ds.Tables("BibleRefs").Rows

                        ' For example, a row with book 19, chapter 23 and verses "1-6" gives
                        ' values(19, songID, 23, '1-6'). Quotes inside the verses are doubled.
                        .CommandText = "Insert into BibleLink(BookID, SongID, Chapter, Verses) values(" & CInt(dr("BookID")) & ", " & intID _
                                         & ", " & CInt(dr("Chapter")) & ", '" & Replace(dr("Verses").ToString, "'", "''") & "')"
                        cmd.ExecuteNonQuery()
                    Next

                End With
                UpdateBible = ""
            Catch ex As Exception
                ' The SQL text is put in the message so the failing row can be seen.
                UpdateBible = "Bible link - " & cmd.CommandText & ex.Message
            End Try

        End If
    End Function

    ''' <summary>
    ''' Adds every row of the dataset's "Titles" table as a title of the song through AddSongTitle.
    ''' Unlike the other Update helpers it does not check that the table exists, so a missing table
    ''' is reported as a "Titles - " error.
    ''' </summary>
    Public Function UpdateTitles(ByVal cmd As VistaDBCommand, ByVal intID As Integer, ds As DataSet) As String
        ' add songtitles
        UpdateTitles = ""
        Try
            With cmd

                .Parameters.Clear()
                .CommandText = "AddSongTitle"
                .CommandType = CommandType.StoredProcedure

                .Parameters.Add("@SongID", VistaDBType.Int)
                .Parameters("@SongID").Value = intID

                .Parameters.Add("@Title", VistaDBType.NVarChar)

                ' SongID is fixed before the loop. Only @Title changes from row to row.
                For Each dr As DataRow In ds.Tables("Titles").Rows

                    .Parameters("@Title").Value = dr("Title")

                    ' The first failing title ends the loop through the catch, and the titles
                    ' after it are not added.
                    cmd.ExecuteNonQuery()
                    UpdateTitles = ""
                Next

            End With
        Catch ex As Exception
            UpdateTitles = "Titles - " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Inserts song links for every "SongLinks" row whose icon GUID does not appear in
    ''' missingIconGUIDs. Values go through named parameters. Returns an empty string on success or
    ''' when the table is missing, otherwise "Song Link - " with the SQL text and message.
    ''' </summary>
    Public Function UpdateSongLinks(ByVal cmd As VistaDBCommand, ByVal intID As Integer, ds As DataSet, ByVal missingIconGUIDs As String) As String
        'for each record
        UpdateSongLinks = ""
        If ds.Tables.Contains("SongLinks") Then
            Try
                With cmd

                    .Parameters.Clear()
                    .CommandType = CommandType.Text


                    For Each dr As DataRow In ds.Tables("SongLinks").Rows

                        ' The test is a case-insensitive substring search of the whole
                        ' missingIconGUIDs text. Any row whose GUID is found there is skipped.
                        If InStr(missingIconGUIDs, dr("iconGUID"), CompareMethod.Text) <= 0 Then
                            ' INSERT ... SELECT takes IconID from LinkIcons by GUID, so a GUID
                            ' with no matching icon inserts no row and raises no error.
                            .CommandText = "Insert into SongLinks(SongID, IconID, Linkname, LinkURL, CanEdit)" _
                                                 & " select @SongID, IconID, @LinkName, @LinkURL, @CanEdit" _
                                                 & " from LinkIcons where LinkIcons.iconGUID = @IconGUID"

                            .Parameters.Clear()
                            .Parameters.AddWithValue("@SongID", intID)
                            .Parameters.AddWithValue("@LinkName", dr("LinkName"))
                            .Parameters.AddWithValue("@LinkURL", dr("LinkURL"))
                            .Parameters.AddWithValue("@CanEdit", dr("CanEdit"))
                            .Parameters.AddWithValue("@IconGUID", dr("iconGUID").ToString)

                            cmd.ExecuteNonQuery()
                        End If
                    Next

                    UpdateSongLinks = ""
                End With
            Catch ex As Exception
                UpdateSongLinks = "Song Link - " & cmd.CommandText & ex.Message
            End Try
        End If
    End Function

    ''' <summary>
    ''' Inserts one SongChordAnnots row per "ChordAnnots" row, using parameters for the song ID,
    ''' page number and annotation text. Returns an empty string on success or when the table is
    ''' missing, otherwise a "Chord annotations - " message.
    ''' </summary>
    Public Function UpdateChordAnnots(ByVal cmd As VistaDBCommand, ByVal intID As Integer, ds As DataSet) As String
        UpdateChordAnnots = ""
        If ds.Tables.Contains("ChordAnnots") Then
            Try
                With cmd

                    .Parameters.Clear()
                    .CommandType = CommandType.Text

                    ' The parameters are cleared and added again for each row, because
                    ' AddWithValue would otherwise pile up duplicate names.
                    For Each dr As DataRow In ds.Tables("ChordAnnots").Rows

                        ' A positional insert: the values go into the table's columns in the order
                        ' song ID, page number, annotation.
                        .CommandText = "Insert into SongChordAnnots values(@SongID, @PageNo, @PageAnnotation)"
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@SongID", intID)
                        .Parameters.AddWithValue("@PageNo", dr("pageNo"))
                        .Parameters.AddWithValue("@PageAnnotation", dr("pageAnnotation").ToString)


                        cmd.ExecuteNonQuery()
                    Next

                End With
                UpdateChordAnnots = ""
            Catch ex As Exception
                UpdateChordAnnots = "Chord annotations - " & ex.Message
            End Try
        End If
    End Function

    ''' <summary>
    ''' Adds SongBook rows for the song's library entries and, when strImpLibrary is set, makes sure
    ''' the song is also listed in that library. The result is an empty string when nothing was
    ''' written, "True" after a successful insert, or an error text beginning "Song Library - ".
    ''' </summary>
    Public Function UpdateSongLibraries(ByVal cmd As VistaDBCommand, ByVal intID As Integer, ds As DataSet, ByVal strImpLibrary As String) As String
        UpdateSongLibraries = ""
        If ds.Tables.Contains("SongLibraries") Then
            Try
                With cmd

                    .Parameters.Clear()
                    .CommandType = CommandType.Text

                    ' Song numbers and book names are quoted with their single quotes doubled.
                    For Each dr As DataRow In ds.Tables("SongLibraries").Rows

                        .CommandText = "Insert into SongBook(songID, songNo, BookName) values(" & intID & ", '" _
                                             & Replace(dr("SongNo"), "'", "''") & "', '" & Replace(dr("BookName"), "'", "''") & "')"

                        cmd.ExecuteNonQuery()
                        ' Set after each successful insert, so one or more inserted rows give
                        ' "True" rather than the empty string the other helpers use.
                        UpdateSongLibraries = "True"
                    Next

                End With
            Catch ex As Exception
                UpdateSongLibraries = "Song Library - " & cmd.CommandText & ex.Message
            End Try
        End If

        ' an import library has been selected - need to create reference in songbook
        If strImpLibrary <> "" Then
            ' A successful run here sets the result to "True", replacing any error text from the
            ' block above.
            Try
                With cmd


                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    ' IF NOT EXISTS keeps the song from being listed twice in the import library.
                    ' The added row carries an empty song number.
                    .CommandText = "IF NOT EXISTS (Select SongID from SongBook where SongID = " & intID _
                        & " and BookName = '" & Replace(strImpLibrary, "'", "''") & "') Insert into SongBook(songID, songNo, BookName) Values(" _
                        & intID & ", '', '" & Replace(strImpLibrary, "'", "''") & "')"

                    cmd.ExecuteNonQuery()
                    ' Set whenever the guarded statement runs without error, whether or not a row
                    ' was actually inserted.
                    UpdateSongLibraries = "True"
                End With
            Catch ex As Exception
                UpdateSongLibraries = "Song Library - " & cmd.CommandText & ex.Message
            End Try

        End If
    End Function

    ''' <summary>
    ''' Imports the image rows of one song from the dataset's "Images" table through AddSongimage.
    ''' Optional columns fall back to defaults: no annotation, no jump mark, type 0, the given music
    ''' key, part 0. Returns an empty string on success or when the table is missing, otherwise
    ''' "Images - " and the error.
    ''' </summary>
    Public Function UpdateImages(cmd As VistaDBCommand, intID As Integer, ds As DataSet, strMusicKey As String, _
                                 cmdParts As VistaDBCommand) As String
        ' called from import to create the images for a song
        UpdateImages = ""
        Try

            ' No "Images" table means the song imports without sheet-music pages.
            If ds.Tables.Contains("Images") Then

                With cmd

                    .Parameters.Clear()
                    .CommandText = "AddSongimage"
                    .CommandType = CommandType.StoredProcedure

                    .Parameters.Add("@SongID", VistaDBType.Int)
                    .Parameters("@SongID").Value = intID
                    .Parameters.Add("@ImgPath", VistaDBType.NVarChar)
                    .Parameters.Add("@Posn", VistaDBType.SmallInt)
                    .Parameters.Add("@imgAnnot", VistaDBType.NVarChar)
                    .Parameters.Add("@JumpMark", VistaDBType.NVarChar)
                    .Parameters.Add("@JumpMarkType", VistaDBType.Int)
                    .Parameters.Add("@musicKey", VistaDBType.NVarChar)
                    .Parameters.Add("@PartID", VistaDBType.Int)


                    ' Each row becomes its own SongImages row. SongID stays fixed and every other
                    ' parameter is set again, so no value carries over from the previous row.
                    For Each dr As DataRow In ds.Tables("Images").Rows
                        'can have multiple images for the same musickey, so creat an image line for each image and update repeatedly

                        .Parameters("@ImgPath").Value = dr("ImgPath")
                        ' Positions are taken from the file as they are; they are not renumbered
                        ' here.
                        .Parameters("@Posn").Value = dr("Posn")

                        ' A missing or null annotation column gives an empty string, so the stored
                        ' annotation is never null.
                        If columnexists("imgAnnotation", dr) Then
                            If dr.IsNull("imgAnnotation") Then
                                .Parameters("@imgAnnot").Value = ""
                            Else
                                .Parameters("@imgAnnot").Value = dr("imgAnnotation")
                            End If

                        Else
                            .Parameters("@imgAnnot").Value = ""
                        End If

                        ' JumpMarkType and musicKey are read only when the JumpMark column exists.
                        ' Files without JumpMark get type 0 and the song's music key.
                        If columnexists("JumpMark", dr) Then

                            If dr.IsNull("JumpMark") Then
                                .Parameters("@JumpMark").Value = ""
                            Else
                                .Parameters("@JumpMark").Value = dr("JumpMark")
                            End If

                            ' A null type gives 0, and a null per-page key falls back to
                            ' strMusicKey.
                            If dr.IsNull("JumpMarkType") Then
                                .Parameters("@JumpMarkType").Value = 0
                            Else
                                .Parameters("@JumpMarkType").Value = dr("JumpMarkType")
                            End If

                            If dr.IsNull("musicKey") Then
                                .Parameters("@musicKey").Value = strMusicKey
                            Else
                                .Parameters("@musicKey").Value = dr("musicKey")
                            End If

                        Else

                            .Parameters("@JumpMark").Value = ""
                            .Parameters("@JumpMarkType").Value = 0
                            .Parameters("@musicKey").Value = strMusicKey

                        End If
                        ' Part 0 is kept as 0. For any other part, the numeric ID from the file is
                        ' not used: the local ID is looked up by part name, and a row without
                        ' PartName goes to part 0.
                        If columnexists("PartID", dr) Then
                            If dr("PartID") = 0 Then
                                .Parameters("@PartID").Value = 0
                            ElseIf columnexists("PartName", dr) Then
                                ' getPartIDfromName turns the imported part name into this
                                ' database's PartID.
                                .Parameters("@PartID").Value = GlobalVar.dbConnections.getPartIDfromName(dr("PartName"))
                            Else
                                .Parameters("@PartID").Value = 0
                            End If

                        Else
                            .Parameters("@PartID").Value = 0
                        End If

                        ' The first failing row ends the loop in the catch. Rows written before it
                        ' remain, within the caller's transaction.
                        cmd.ExecuteNonQuery()
                    Next
                End With
            End If

        Catch ex As Exception
            UpdateImages = "Images - " & ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Fills thisSong.PMParts with the song's parts, each with its ID, name and image key, ordered
    ''' by part name. With no parts a single "Default" part 0 is created; with exactly one its ID
    ''' becomes the song's PartID. Pages are not loaded here; getSongPart does that.
    ''' </summary>
    Public Sub getSongParts(thisSong As Song)
        With thisSong


            ' The extra open-mode setting opens the file non-exclusive and read-only, so this read
            ' does not block other users of the database.
            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString & ";open mode=nonexclusivereadonly")
                Dim cmdSelectparam As New VistaDBCommand
                Dim reader As VistaDBDataReader
                Dim thisPart As PMPart
                conAccess.Open()


                cmdSelectparam.Connection = conAccess
                cmdSelectparam.CommandType = CommandType.Text
                ' The inner join drops image rows whose PartID has no PartsTable entry. DISTINCT
                ' over the ID, name and key gives one row per part and key pair.
                cmdSelectparam.CommandText = "select distinct songimages.partID, PartsTable.PartName, musicKey from SongImages inner join PartsTable on Songimages.PartID = PartsTable.PartID" _
                                             & " where songID = " & thisSong.SongID & " order by PartName"


                ' The collection is replaced before reading, so parts from an earlier load never
                ' remain.
                .PMParts = New Collection
                Try
                    reader = cmdSelectparam.ExecuteReader
                    ' The collection is keyed by PartID text. A part stored with two different
                    ' keys returns two rows, the second Add throws, and the catch ends the
                    ' reading.
                    While reader.Read

                        thisPart = New PMPart
                        thisPart.PartID = reader.GetInt32(0)
                        thisPart.PMPartName = reader.GetString(1)
                        ' With no key stored for the part, the song's English music key is used,
                        ' which setThisSong must already have set.
                        If reader.IsDBNull(2) Then
                            thisPart.ImageKey = .EnglishMusicKey
                        Else
                            thisPart.ImageKey = reader.GetString(2)
                        End If
                        ' The key is the PartID as text, for example "3". getSongPart and
                        ' checkSongParts look parts up with that same key.
                        .PMParts.Add(thisPart, thisPart.PartID.ToString)
                    End While

                    reader.Close()

                Catch

                End Try
                Try
                    ' An empty result still leaves one usable part, keyed "0", so later lookups by
                    ' PartID 0 succeed.
                    If .PMParts.Count = 0 Then
                        thisPart = New PMPart
                        thisPart.PartID = 0
                        thisPart.PMPartName = "Default"
                        .PMParts.Add(thisPart, "0")
                        .PartID = 0
                    ' With more than one part, PartID is left for checkSongParts to choose from
                    ' the user's saved or default part.
                    ElseIf .PMParts.Count = 1 Then
                        .PartID = DirectCast(.PMParts.Item(1), PMPart).PartID
                    End If

                Catch ex As Exception
                    .PartID = 0
                End Try
                conAccess.Close()
            End Using
        End With
    End Sub
    ''' <summary>
    ''' Returns the part keyed by intPartID in thisSong.PMParts. If that part has no pages yet, its
    ''' pages are loaded from SongImages in position order first. A missing key or another failure
    ''' returns a new, empty PMPart.
    ''' </summary>
    Public Function getSongPart(thisSong As Song, intPartID As Integer) As PMPart

        ' get picture file and annotation filename from songImages in the right order

        Dim prt As New PMPart

        Try
            ' Indexing a Collection by string key throws when the key is absent, which lands in
            ' the catch at the end and returns an empty part.
            prt = thisSong.PMParts(intPartID.ToString)
            ' Pages are loaded only when the part is empty, so asking for the same part again
            ' reuses the pages already loaded.
            If prt.Count = 0 Then
                Dim intSongID As Integer = thisSong.SongID
                Try
                    Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString & ";open mode=nonexclusivereadonly")
                        Dim cmdSelectSongpics = New VistaDBCommand
                        Dim reader As VistaDBDataReader
                        Dim pageCounter As Integer = 0

                        conAccess.Open()

                        cmdSelectSongpics.Connection = conAccess
                        cmdSelectSongpics.CommandType = CommandType.Text

                        ' Only this part's rows are read, ordered by position, so the pages are
                        ' added in display order.
                        cmdSelectSongpics.CommandText = "Select ImgPath, posn, imgAnnotation, JumpMark, JumpMarkType, musicKey, PartID from SongImages " _
                                                            & " where songid = " & intSongID & " and PartID = " & intPartID & " order by posn"

                        pageCounter = 0

                        Try
                            reader = cmdSelectSongpics.ExecuteReader

                            Do While reader.Read
                                'set up collection of pages for this song - order is important
                                Dim thispage As New MusicPage
                                'set the default start page number to first defined page
                                If pageCounter = 0 And IsNumeric(reader.Item(1).ToString) Then
                                    ' The first row with a numeric position sets pageStart to that
                                    ' position. Later rows count PageNoPart upward from 1.
                                    pageCounter = 1
                                    ' For example, a second part whose rows have positions 4, 5
                                    ' and 6 gets pageStart 4 and PageNoPart 1, 2 and 3.
                                    prt.pageStart = reader.GetInt32(1)
                                Else
                                    pageCounter = pageCounter + 1
                                End If

                                With thispage
                                    ' PageNoPart counts within the part, while PageNoImg and
                                    ' PageNoAnnot keep the song-wide position.
                                    .PageNoPart = pageCounter
                                    .PageNoImg = reader.GetInt32(1)
                                    .PageNoAnnot = .PageNoImg
                                    .thisImagePath = reader.GetString(0)
                                    .pageJumpMark = reader.GetString(3)
                                    .JumpMarkType = reader.GetInt32(4)
                                    .PartId = intPartID
                                    If reader.IsDBNull(2) Then
                                        .pageAnnotPath = ""
                                    Else
                                        .pageAnnotPath = reader.GetString(2)
                                    End If
                                End With
                                ' Pages are added to the PMPart taken from the collection, in the
                                ' order read.
                                prt.Add(thispage)

                            Loop

                            reader.Close()

                        Catch ex As Exception
                            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                        End Try


                    End Using

                Catch

                End Try
            End If
            ' Returned whether pages were loaded or already present.
            Return prt
        Catch
        End Try
        ' Reached only when the lookup failed, returning the empty PMPart created at the start.
        Return prt

    End Function

    ''' <summary>
    ''' Chooses the part a song is shown in and loads its pages into tsong.Images. With several
    ''' parts, the user's saved choice wins, then the user's default part if the song has it, then
    ''' the first part, and the pick is saved for the user.
    ''' </summary>
    Public Sub checkSongParts(tsong As Song)

        ' Parts must be listed first; the choices below all come from PMParts.
        getSongParts(tsong)
        With tsong
            ' With one part or none, getSongParts already set PartID, so no choice is needed.
            If .PMParts.Count > 1 Then
                Try
                    .PartID = GlobalVar.dbConnections.getUserSongPart(.SongID, GlobalVar.CurrentUser.userID)
                    ' A negative value means no part has been saved for this user and song.
                    If .PartID < 0 Then  ' user song part is not defined
                        Try
                            Dim ptm As New PMPart
                            ' Looking up the user's default part by key throws when the song lacks
                            ' it, which falls back to the first part in the collection.
                            ptm = .PMParts(GlobalVar.CurrentUser.UserPartID.ToString)
                            .PartID = ptm.PartID
                        Catch ex As Exception
                            .PartID = DirectCast(.PMParts.Item(1), PMPart).PartID
                        End Try
                        ' The chosen part is saved, so next time getUserSongPart returns it
                        ' directly.
                        If .PartID >= 0 Then  ' now if we have a part - save it
                            GlobalVar.dbConnections.saveUserSongPart(tsong.SongID, .PartID, GlobalVar.CurrentUser.userID)
                        End If
                    End If


                Catch ex As Exception

                End Try
            End If
            ' Pages are loaded for whichever PartID was settled on above. If that ID is not in
            ' PMParts, getSongPart returns an empty part.
            tsong.Images = getSongPart(tsong, tsong.PartID)
        End With
    End Sub
    ''' <summary>
    ''' Loads every page of a song grouped into PMParts, keyed by PartID text, with names taken from
    ''' the cached PartsCol. Rows are read in position order and a new part starts whenever the
    ''' PartID differs from the row before. This matches how UpdateImages numbers positions straight
    ''' through one part after another.
    ''' </summary>
    Public Function getAllSongParts(intSongID As Integer) As Collection

        Dim allpartscol As New Collection
        Dim ptmp As New PMPart
        Try
            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString & ";open mode=nonexclusivereadonly")
                Dim cmdSelectSongpics = New VistaDBCommand

                conAccess.Open()


                cmdSelectSongpics.Connection = conAccess
                cmdSelectSongpics.CommandType = CommandType.Text
                ' Only position sets the order, not PartID. Grouping therefore relies on each
                ' part's pages sitting next to each other in position order.
                cmdSelectSongpics.CommandText = "Select ImgPath, posn, imgAnnotation, JumpMark, JumpMarkType, musicKey, PartID from SongImages " _
                                                           & " where songid = " & intSongID & " order by posn"

                Dim reader As VistaDBDataReader
                ' -1 means no part yet; the first row always differs from it and opens the first
                ' part.
                Dim intThisPartID As Integer = -1

                Dim intpageCounter As Integer = 1
                Dim thispage As MusicPage

                Try
                    reader = cmdSelectSongpics.ExecuteReader

                    Do While reader.Read
                        'get part
                        thispage = New MusicPage
                        ' For example, rows at positions 1, 2 and 3 with parts 2, 2 and 5 give
                        ' part "2" with PageNoPart 1 and 2, then part "5" with pageStart 3 and
                        ' PageNoPart 1.
                        If intThisPartID = reader.GetInt32(6) Then
                            intpageCounter = intpageCounter + 1
                        Else
                            ' The previous part is stored only when a real one was open, so the -1
                            ' starting value never gets added.
                            If intThisPartID >= 0 Then
                                allpartscol.Add(ptmp, intThisPartID.ToString)
                            End If
                            intpageCounter = 1
                            ptmp = New PMPart
                            intThisPartID = reader.GetInt32(6)
                            ptmp.pageStart = reader.GetInt32(1)
                            ptmp.PartID = intThisPartID
                            Try
                                ' The part name comes from the cached parts list. On a miss, the
                                ' cache is reloaded once and read again; a second miss throws to
                                ' the catch below.
                                ptmp.PMPartName = DirectCast(GlobalVar.dbConnections.PartsCol.Item(intThisPartID.ToString), PMPart).PMPartName
                            Catch ex As Exception
                                GlobalVar.dbConnections.resetPartsCol()
                                ptmp.PMPartName = DirectCast(GlobalVar.dbConnections.PartsCol.Item(intThisPartID.ToString), PMPart).PMPartName
                            End Try
                            If Not reader.IsDBNull(5) Then
                                ptmp.ImageKey = reader.GetString(5)
                            Else
                                ' A null key on the part's first row gives "C". Keys on later rows
                                ' of the same part are not read.
                                ptmp.ImageKey = "C"
                            End If
                        End If
                        'get page info
                        With thispage

                            ' PageNoPart counts within the part, while PageNoImg and PageNoAnnot
                            ' keep the stored position.
                            .PageNoPart = intpageCounter
                            .PageNoImg = reader.GetInt32(1)
                            .PageNoAnnot = .PageNoImg
                            .thisImagePath = reader.GetString(0)
                            If Not reader.IsDBNull(3) Then
                                .pageJumpMark = reader.GetString(3)
                            Else
                                .pageJumpMark = ""
                            End If
                            .JumpMarkType = reader.GetInt32(4)
                            .PartId = intThisPartID
                            If Not reader.IsDBNull(2) Then
                                .pageAnnotPath = reader.GetString(2)
                            Else
                                .pageAnnotPath = ""
                            End If

                        End With
                        ptmp.Add(thispage)

                    Loop
                    ' The last part is still open when the loop ends, so it is added here. A song
                    ' with no image rows returns an empty collection.
                    If intThisPartID >= 0 Then
                        allpartscol.Add(ptmp, intThisPartID.ToString)
                    End If
                    reader.Close()

                Catch ex As Exception
                    GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                End Try
            End Using
        Catch
        End Try
        ' Any failure returns the parts gathered up to that point.
        Return allpartscol

    End Function


    ''' <summary>
    ''' Lists every distinct image path in SongImages and totals the count and the bytes of the
    ''' matching files under GlobalVar.picFolder, for use by a backup of images.
    ''' </summary>
    Public Function getAllImages() As BackupImagesClass
        Dim tmpBIC As New BackupImagesClass

        tmpBIC.totNumber = 0
        tmpBIC.totSize = 0

        Try
            Using conAccess As New VistaDBConnection(GlobalVar.dbConnections.curConString & ";open mode=nonexclusivereadonly")
                Dim cmdSelectImgs = New VistaDBCommand

                conAccess.Open()

                cmdSelectImgs.Connection = conAccess
                cmdSelectImgs.CommandType = CommandType.Text
                ' DISTINCT means an image shared by several songs is listed and sized once.
                cmdSelectImgs.CommandText = "Select distinct ImgPath from SongImages"
                Try
                    Dim reader As VistaDBDataReader = cmdSelectImgs.ExecuteReader

                    Do While reader.Read

                        ' Each path is added as stored, relative to the pictures folder.
                        tmpBIC.allImages.Add(reader.Item(0).ToString)
                        Try
                            ' A file that cannot be found or read adds nothing to the size, but it
                            ' is still listed and counted.
                            tmpBIC.totSize = tmpBIC.totSize + My.Computer.FileSystem.GetFileInfo(GlobalVar.picFolder & "\" & reader.Item(0).ToString).Length
                        Catch ex As Exception
                        End Try
                        ' totNumber counts database entries, not files found on disk.
                        tmpBIC.totNumber += 1

                    Loop
                    reader.Close()
                Catch ex As Exception
                    GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                End Try
                conAccess.Close()
            End Using
        Catch ex As Exception
        End Try
        ' Returns totals of zero when the connection or query fails.
        Return tmpBIC

    End Function

End Module
