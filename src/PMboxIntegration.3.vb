' Uploads the song held in the grid row drv to a remote service, and separately inserts link icons
' fetched from the server into the local database. UploadSongs checks cancellation, the row's
' upload flag and the server's duplicate date. It then reads the song's related tables from
' VistaDB into one DataSet and checks storage with noStorage. Next it sends each page, annotation
' and missing link icon through UploadFile or PMService, and finally inserts the song with the
' byte total gathered in lnSize. Progress goes through strRTBmessage, AddtoMessage and
' BackgroundWorker1.ReportProgress, while curTotSize, uploadedIconGUIDs and notUploadedIconGuids
' are class state kept between calls.
Imports System.Net, System.Net.Security, System.Net.Http.Headers, System.Net.Http
Imports Newtonsoft.Json, VistaDB.Provider, System.IO, System.Deployment, System.ComponentModel

Partial Public Class PMboxIntegration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True once the bytes counted so far plus the storage already in use reach the allowance;
    ''' reaching it exactly counts as full, e.g. 3 + 5 &gt;= 8 returns True.
    ''' </summary>
    Private Function noStorage() As Boolean
        If (curTotSize + gActualStorage) >= gAllowedStorage Then
            noStorage = True
        Else
            noStorage = False
        End If
    End Function


    ''' <summary>
    ''' Handles only the song in drv, polling BackgroundWorker1 for cancellation; each stage is
    ''' gated on errmessage, and the first failure skips every later stage, including the final song
    ''' insert.
    ''' </summary>
    Private Sub UploadSongs()
        Dim errmessage As String = ""
        Dim DefTitle As String = ""
        Dim dtMaint As DateTime = DateTime.MinValue
        Dim songGUID As String = ""
        ' lnSize is reset per song because UploadFile adds each successful file's size to it, and
        ' that total becomes the song's SongSize.
        lnSize = 0
        strRTBmessage = ""
        ' Only this early cancel path calls GoBackgroundWorker(False); the later cancellation
        ' checks just report a message.
        If BackgroundWorker1.CancellationPending = True Then
            strRTBmessage = "Upload cancelled"
            AddtoMessage()
            GoBackgroundWorker(False)
            Return
        End If
        ' A hidden row is skipped with only a progress report, so no message is added for it.
        If Not drv.Visible Then
            BackgroundWorker1.ReportProgress(intPerc)
            Return
        End If
        mbStorageWarning = False
        thisSongID = CInt(drv.Cells("SongID").Value)
        DefTitle = CStr(drv.Cells("DefaultTitle").Value)
        songGUID = CStr(drv.Cells("songGUID").Value)
        ' With no MaintDate the creation date stands in, so dtMaint is the song's last local
        ' change for the duplicate comparison.
        If IsDBNull(drv.Cells("MaintDate").Value) Then
            dtMaint = CDate(drv.Cells("CreateDate").Value)
        Else
            dtMaint = CDate(drv.Cells("MaintDate").Value)
        End If
        errmessage = ""
        ' If disableupload cannot be converted (for example DBNull), CBool throws, the empty Catch
        ' swallows it and the song is treated as allowed.
        Try
            If CBool(drv.Cells("disableupload").Value) Then
                errmessage = "Upload not allowed for song: " & DefTitle
            End If
        Catch ex As Exception
        End Try
        If errmessage = "" Then
            '*** refresh date and test
            Dim datCheck As DateTime
            Try
                ' Any failure here is reported as a lost connection and the song is skipped before
                ' anything is read or sent.
                datCheck = PMService.DuplicateDate(gUserID, songGUID, "YOUR_API_KEY")
            Catch
                strRTBmessage = "Connection lost"
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Return
            End Try
            ' In VB, comparing a DateTime with Nothing compares it with DateTime.MinValue, so
            ' MinValue means the server has no copy; intOverwrite 0 skips every duplicate, 1 skips
            ' unless the local date is strictly later (10:00 against 10:00 is skipped), and any
            ' other value uploads anyway.
            If datCheck <> Nothing Then
                Select Case intOverwrite
                    Case 0
                        errmessage = "Duplicate song not uploaded: " & DefTitle
                        GoTo endtest
                    Case 1
                        If dtMaint <= datCheck Then
                            errmessage = "Duplicate song not newer, not uploaded: " & DefTitle
                        End If
                End Select
            End If
        End If
endtest:
        If errmessage = "" And thisSongID > 0 Then
            strRTBmessage = "Uploading " & DefTitle
            BackgroundWorker1.ReportProgress(intPerc)
            Dim ds As New DataSet
            Try
                Using cn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                    cn.Open()
                    Dim da As New VistaDBDataAdapter
                    Dim cmd As New VistaDBCommand
                    cmd.Connection = cn
                    cmd.CommandType = CommandType.Text
                    ' Every Fill lands in a named table of the one DataSet that is later passed to
                    ' PMService.InsertSong; the constant SongSize column is a placeholder
                    ' overwritten with lnSize.
                    cmd.CommandText = "Select Songs.*, 0 as SongSize from Songs where songid = " & CStr(thisSongID)
                    da.SelectCommand = cmd
                    da.Fill(ds, "Song")
                    cmd.CommandText = "Select * from SongTitles where songid = " & CStr(thisSongID)
                    da.SelectCommand = cmd
                    da.Fill(ds, "Titles")
                    ' The folder is an empty string, so every Images row gets an empty
                    ' AnnotationPath column.
                    Dim strAnnotationFolder As String = ""
                    cmd.CommandText = "Select SongImages.*,'" & strAnnotationFolder & "' as AnnotationPath, PartsTable.Partname from SongImages" _
                        & " inner join PartsTable on Songimages.PartID = PartsTable.PartID where songid = " & CStr(thisSongID)
                    da.SelectCommand = cmd
                    da.Fill(ds, "Images")
                    cmd.CommandText = "Select * from SongChordAnnots where songid = " & CStr(thisSongID)
                    da.SelectCommand = cmd
                    da.Fill(ds, "ChordAnnots")
                    cmd.CommandText = "Select Topics.Topic from Topics inner join TopicLink on Topics.TopicID = TopicLink.TopicID and " _
                        & "TopicLink.songid = " & CStr(thisSongID)
                    da.SelectCommand = cmd
                    da.Fill(ds, "Topics")
                    cmd.CommandText = "Select Author.Surname, Author.Forename from Author inner join AuthorLink on Author.AuthorID = Authorlink.AuthorID and " _
                          & "AuthorLink.songid = " & CStr(thisSongID)
                    da.SelectCommand = cmd
                    da.Fill(ds, "Authors")
                    cmd.CommandText = "Select * from BibleLink where songid = " & CStr(thisSongID)
                    da.SelectCommand = cmd
                    da.Fill(ds, "BibleRefs")
                    cmd.CommandText = "Select SongID, SongNo, rtrim(BookName) as BookName from SongBook where songid = " & CStr(thisSongID)
                    da.SelectCommand = cmd
                    da.Fill(ds, "SongLibraries")
                    cmd.CommandText = "Select SongLinks.LinkName, SongLinks.LinkURL, SongLinks.CanEdit, linkIcons.iconGUID from SongLinks inner join LinkIcons" _
                        & " on SongLinks.IconID = LinkIcons.IconID where songid = " & CStr(thisSongID)
                    da.SelectCommand = cmd
                    da.Fill(ds, "SongLinks")
                    cn.Close()
                End Using
                ' Checked after the reads but before any file is sent, so stopping here leaves
                ' nothing on the server for this song.
                If BackgroundWorker1.CancellationPending = True Then
                    strRTBmessage = "Upload stopped ..."
                    AddtoMessage()
                    BackgroundWorker1.ReportProgress(intPerc)
                    Return
                End If
                ' "OK" is the marker every later stage tests; UploadFile returns the same word on
                ' success.
                errmessage = "OK"
                Dim imgSize As Long = 0
                ' All page sizes are totalled before any upload so that a song which does not fit
                ' is rejected whole; curTotSize is not reset here, so it grows across songs, and
                ' annotation files are not counted.
                For Each dr As DataRow In ds.Tables("Images").Rows
                    Dim currFile As String = CStr(dr.Item("ImgPath"))
                    Dim fpath As String = ""
                    ' A missing or unreadable page throws on Length and the empty Catch skips it,
                    ' so it adds nothing to the totals.
                    Try
                        fpath = GlobalVar.picFolder & "\" & currFile
                        Dim fname = Path.GetFileName(fpath)
                        Dim picFileInfo As New FileInfo(fpath)
                        Dim fsize As Long = picFileInfo.Length
                        curTotSize += fsize
                        imgSize += fsize
                        If noStorage() Then
                            mbStorageWarning = True
                            ' imgSize covers only the pages counted up to the one that overflowed,
                            ' hence "at least"; e.g. 1572864 bytes shows as 1.500MB.
                            errmessage = "This song requires at least " & Format(imgSize / (1024 * 1024), "0.000").ToString & "MB. You do not have enough storage available"
                            strRTBmessage = errmessage & ": " & DefTitle
                            AddtoMessage()
                            ' CancelAsync stops the remaining songs of the run, not only this one.
                            BackgroundWorker1.CancelAsync()
                            BackgroundWorker1.ReportProgress(intPerc)
                            Exit For
                        End If
                    Catch
                    End Try
                Next
                If errmessage = "OK" Then
                    Dim totFiles As Integer = ds.Tables("Images").Rows.Count
                    Dim counter As Integer = 0
                    For Each dr As DataRow In ds.Tables("Images").Rows
                        counter += 1
                        ' Per-page progress only moves when mgr.Count is 1, using integer
                        ' division, so 3 pages add 33 each and end at 99 more, not 100.
                        If mgr.Count = 1 Then
                            intPerc += 100 \ totFiles
                        End If
                        Dim filename As String = CStr(dr("ImgPath"))
                        strRTBmessage = DefTitle & ": uploading Page " & counter.ToString
                        BackgroundWorker1.ReportProgress(intPerc)
                        ' The first failed file stops the loop and leaves errmessage non-"OK", so
                        ' no later stage or song insert runs, although pages already sent stay
                        ' sent.
                        errmessage = UploadFile(filename)
                        If errmessage <> "OK" Then
                            'bad copy, tell someone
                            strRTBmessage = errmessage & ": " & DefTitle
                            AddtoMessage()
                            BackgroundWorker1.ReportProgress(intPerc)
                            Exit For
                        Else
                            ' Set on the first page that succeeds, even if a later stage fails.
                            mbUploaded = True
                        End If
                        'check annotation file
                        If Not dr.IsNull("imgAnnotation") Then
                            filename = CStr(dr("imgAnnotation"))
                            If filename <> String.Empty Then
                                strRTBmessage = DefTitle & "; uploading Annotations"
                                BackgroundWorker1.ReportProgress(intPerc)
                                ' Annotation files live under an Annotations subfolder of
                                ' picFolder and are sent under that relative name.
                                errmessage = UploadFile("Annotations\" & filename)
                                If errmessage <> "OK" Then
                                    'bad copy, tell someone
                                    strRTBmessage = errmessage & ": " & DefTitle
                                    AddtoMessage()
                                    BackgroundWorker1.ReportProgress(intPerc)
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
                If errmessage = "OK" Then
                    'upload chord page annotations
                    For Each dr As DataRow In ds.Tables("ChordAnnots").Rows
                        Dim filename As String = CStr(dr("pageAnnotation"))
                        strRTBmessage = "Uploading chord annotations"
                        BackgroundWorker1.ReportProgress(intPerc)
                        ' Chord-page annotations are sent only after every page and page
                        ' annotation succeeded.
                        errmessage = UploadFile("Annotations\" & filename)
                        If errmessage <> "OK" Then
                            'bad copy, tell someone
                            strRTBmessage = errmessage & ": " & DefTitle
                            AddtoMessage()
                            BackgroundWorker1.ReportProgress(intPerc)
                            Exit For
                        End If
                    Next
                End If
                If errmessage = "OK" Then
                    'upload link icons if needed
                    Dim missingIconGUIDs As String = ""
                    Dim newnotUploadedIconGuids As String = ""
                    For Each dr As DataRow In ds.Tables("SongLinks").Rows
                        If InStr(uploadedIconGUIDs, CStr(dr("iconGUID")), CompareMethod.Text) <= 0 Then
                            If missingIconGUIDs = "" Then
                                missingIconGUIDs = CStr(dr("iconGUID"))
                            Else
                                missingIconGUIDs = missingIconGUIDs & "," & dr("iconGUID")
                            End If
                        End If
                    Next
                    If missingIconGUIDs <> "" Then
                        Dim ds1 As New DataSet
                        Try
                            Using cn1 As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                                cn1.Open()
                                Dim da1 As New VistaDBDataAdapter
                                Dim cmd1 As New VistaDBCommand
                                cmd1.Connection = cn1
                                cmd1.CommandType = CommandType.Text
                                ' Quotes are doubled and commas become ',' so "a,b" turns into
                                ' in('a','b'); rows qualify when they are missing and either
                                ' failed before or are not yet in the uploaded list, and an empty
                                ' list becomes in('').
                                cmd1.CommandText = "Select DISTINCT * from LinkIcons where iconGUID in('" & Replace(Replace(missingIconGUIDs, "'", "''"), ",", "','") _
                                    & "') and (iconGUID in('" & Replace(Replace(notUploadedIconGuids, "'", "''"), ",", "','") _
                                    & "') OR iconGUID NOT in('" & Replace(Replace(uploadedIconGUIDs, "'", "''"), ",", "','") & "'))"
                                da1.SelectCommand = cmd1
                                da1.Fill(ds1, "LinkIcons")
                            End Using
                        Catch ex As Exception
                        End Try
                        If ds1.Tables(0).Rows.Count > 0 Then
                            ' The service returns the GUIDs it could not store; an empty answer
                            ' moves every missing GUID into the uploaded list, otherwise only the
                            ' failures are appended to the not-uploaded list and none are marked
                            ' uploaded. The song insert still goes ahead in both cases.
                            newnotUploadedIconGuids = PMService.UploadLinkIcons(ds1, "YOUR_API_KEY")
                            If newnotUploadedIconGuids <> "" Then
                                If notUploadedIconGuids = "" Then
                                    notUploadedIconGuids = newnotUploadedIconGuids
                                Else
                                    notUploadedIconGuids = notUploadedIconGuids & "," & newnotUploadedIconGuids
                                End If
                            Else
                                If uploadedIconGUIDs = "" Then
                                    uploadedIconGUIDs = missingIconGUIDs
                                Else
                                    uploadedIconGUIDs = uploadedIconGUIDs & "," & missingIconGUIDs
                                End If
                            End If
                        End If
                    End If
                End If
                If errmessage = "OK" Then
                    ' lnSize holds the bytes of the files UploadFile reported as stored; with
                    ' none, SongSize stays 0.
                    If lnSize > 0 Then
                        ds.Tables("Song").Rows(0)("SongSize") = lnSize
                    End If
                    ' The service's status text is shown to the user exactly as returned.
                    Dim strStatus As String = PMService.InsertSong(gUserID, ds, intOverwrite)
                    strRTBmessage = strStatus.ToString
                    AddtoMessage()
                    BackgroundWorker1.ReportProgress(intPerc)
                    mbUploaded = True
                End If
                ' By this point the song has already been inserted, so this only reports that the
                ' run stops.
                If BackgroundWorker1.CancellationPending Then
                    strRTBmessage = "Upload stopped ..."
                    AddtoMessage()
                    BackgroundWorker1.ReportProgress(intPerc)
                End If
            Catch ex As Exception
                ' Any exception from the reads, the uploads or the insert ends up here with one
                ' generic message.
                strRTBmessage = LanguageStrings.getLangWebMsg("Error encountered - check your internet connection")
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
            End Try
        Else
            strRTBmessage = errmessage
            AddtoMessage()
            BackgroundWorker1.ReportProgress(intPerc)
        End If
    End Sub
    ''' <summary>
    ''' Reads the whole file into memory and sends it under its relative name, returning "OK" or a
    ''' message. The limit works in MiB, so a file of exactly 8388608 bytes gives 8, fails the &lt;
    ''' 8 test and is rejected. Size is added to lnSize only on "OK", and a missing file turns into
    ''' the connection message, which stops the song.
    ''' </summary>
    Private Function UploadFile(filename As String) As String
        Dim uf As String = ""
        Dim fullpath As String = ""
        Try
            fullpath = GlobalVar.picFolder & "\" & filename
            Dim fname = Path.GetFileName(fullpath)
            Dim picFileInfo As New FileInfo(fullpath)
            Dim fsize As Long = picFileInfo.Length
            If Convert.ToDouble(picFileInfo.Length / (1024 * 1024)) < 8 Then
                Dim fstream As New FileStream(fullpath, FileMode.Open, FileAccess.Read)
                Dim br = New BinaryReader(fstream)
                Dim picArray = br.ReadBytes(CInt(fsize))
                br.Close()
                uf = PMService.UploadFile(picArray, filename, gUserID, "YOUR_API_KEY")
                fstream.Close()
                fstream.Dispose()
                If uf = "OK" Then
                    lnSize += fsize
                End If
            Else
                uf = "The file selected exceeds the size limit for uploads. Must be no larger than 8Mb. Song will not be uploaded."
            End If
        Catch ex As Exception
            uf = LanguageStrings.getLangWebMsg("Error encountered - check your internet connection")
        End Try
        Return uf
    End Function

    ''' <summary>
    ''' Inserts the first row of the "Song" table through the InsertSong overload taking a DataRow;
    ''' on failure it prefixes the title with the class-level errmessage, and an exception returns
    ''' its own message.
    ''' </summary>
    Private Function AddSong(ds As DataSet) As String
        Dim retval As String
        Try
            If ds.Tables("Song").Rows.Count > 0 Then
                Dim drow As DataRow = ds.Tables("Song").Rows(0)
                If InsertSong(drow, ds, gUserID) Then
                    retval = LanguageStrings.getLangMessage("Song added: ") & drow("DefaultTitle")
                Else
                    retval = errmessage & drow("DefaultTitle")
                End If
            Else
                retval = "Not found"
            End If
        Catch ex As Exception
            retval = ex.Message
        End Try
        Return retval
    End Function
    ''' <summary>
    ''' Counts local LinkIcons rows for each GUID in dt with a parameterised query, fetches the
    ''' missing ones from the publisher or regular service depending on mbPublisherSong, and inserts
    ''' them one by one. It returns a comma list of GUIDs that could not be stored, and an empty
    ''' string when all were present or inserted or when an outer step threw.
    ''' </summary>
    Private Function downloadIcons(dt As DataTable) As String
        Dim newGUID As String = ""
        Dim missingGUIDs As String = ""
        Dim retval As String = ""
        Using cn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Try
                cn.Open()
                Dim cmd As VistaDBCommand = cn.CreateCommand
                cmd.CommandType = CommandType.Text
                ' Clears the class-level missingIconGUIDs list; the list built here is the local
                ' missingGUIDs.
                missingIconGUIDs = ""
                For Each dr As DataRow In dt.Rows
                    newGUID = CStr(dr.Item("iconGUID"))
                    cmd.CommandText = "Select count(iconID) from LinkIcons where iconGUID = @iconGUID"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@iconGUID", newGUID)
                    Dim count As Integer = CInt(cmd.ExecuteScalar.ToString)
                    If count = 0 Then 'get record from server
                        If missingGUIDs = "" Then
                            missingGUIDs = newGUID
                        Else
                            missingGUIDs = missingGUIDs & "," & newGUID
                        End If
                    End If
                Next
                If missingGUIDs <> "" Then
                    Try
                        Dim ds1 As DataSet
                        If mbPublisherSong Then
                            ' Commas become ',' separators, so "a,b" is sent as a','b.
                            ds1 = PMService.DownloadPubIcons(Replace(missingGUIDs, ",", "','"), "YOUR_API_KEY")
                        Else
                            ds1 = PMService.DownloadIcons(Replace(missingGUIDs, ",", "','"), "YOUR_API_KEY")
                        End If
                        ' A failure anywhere in this download is swallowed by the inner Catch,
                        ' leaving retval as it was.
                        If ds1.Tables("LinkIcons").Rows.Count > 0 Then
                            For Each dr1 As DataRow In ds1.Tables("LinkIcons").Rows
                                Try
                                    ' Server columns map as 0 to ImageBytes, 1 GUID, 2 name, 3 URL and 4
                                    ' canAssignIcon. iconID 0 marks a new row for the insert.
                                    Dim lis As New LinkIcon With {.iconID = 0, .ImageBytes = CType(dr1(0), Byte()), .iconGUID = CStr(dr1(1)), .canAssignIcon = CBool(dr1(4)), .DefaultName = CStr(dr1(2)), .DefaultURL = CStr(dr1(3))}
                                    ' An insert that reports failure or throws adds that GUID to
                                    ' the returned list.
                                    If Not lis.spLinkIconUpdated("insert") Then
                                        If retval = "" Then
                                            retval = CStr(dr1(1))
                                        Else
                                            retval = retval & "," & dr1(1)
                                        End If
                                    End If
                                Catch ex As Exception
                                    If retval = "" Then
                                        retval = CStr(dr1(1))
                                    Else
                                        retval = retval & "," & dr1(1)
                                    End If
                                End Try
                            Next
                        Else
                            ' The server sent back no rows, so every missing GUID is returned as
                            ' not obtained.
                            retval = missingGUIDs
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
            End Try
            cn.Close()
        End Using
        Return retval
    End Function
End Class
