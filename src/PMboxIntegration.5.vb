' Moves songs and playlists between a web service and the local VistaDB library, and deletes them
' on the service. The button handlers record the operation name in strThreadOp, keep the selected
' grid rows in mgr, put the first row in drv, reset the progress counters and start
' BackgroundWorker1. DownloadSongs, DownloadPlaylist, DeleteSongs and DeletePL each handle the
' single row held in drv. They put their latest status in strRTBmessage, append it to the running
' log strMessage through AddtoMessage, and call ReportProgress with intPerc. Files are fetched
' through DownloadFile, which checks each path against the picture folder before requesting and
' writing bytes.
Imports System.IO
Imports VistaDB.Provider
Imports System.Runtime.InteropServices
Imports GdPicture
Imports System.Drawing.Drawing2D
Imports System.Data.Odbc
Imports Syncfusion.XlsIO
Imports System.ServiceModel
Imports System.ComponentModel
Imports JalriLin.PM5WebService
Imports Newtonsoft.Json
Imports System.Net.Mail

Partial Public Class PMboxIntegration
    Inherits System.Windows.Forms.Form

#Region "Sub-routines"
    ''' <summary>
    ''' Tab 0 downloads selected songs and tab 1 downloads selected playlists; any other tab index
    ''' does nothing. The result flags and strMessage are cleared first, so the log only covers this
    ''' run.
    ''' </summary>
    Private Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click
        mbUploaded = False
        mbSongUpdated = False
        mbLibUpdate = False
        strMessage = ""
        If btnLog.Visible = False Then btnLog.Visible = True
        Select Case tcBox.SelectedIndex
            Case 0
                dgvLocal.ClearSelection()
                ' Select Case True takes the first checked option: 0 skips duplicates, 1 replaces
                ' only when the server copy is newer, 2 always replaces, as DownloadSongs reads
                ' intOverwrite. If no option is checked, the previous value is kept.
                Select Case True
                    Case rbNotOverwrite.Checked
                        intOverwrite = 0
                    Case rbOverwrite.Checked
                        intOverwrite = 1
                    Case rbAlwaysOverwrite.Checked
                        intOverwrite = 2
                End Select
                ' Exit Select leaves only the outer Select, so when nothing is selected the cursor
                ' stays normal and no worker starts.
                If dgvPMBox.SelectedRows.Count = 0 Then Exit Select
                Me.Cursor = Cursors.WaitCursor

                Try
                    strThreadOp = "Download"
                    ' The selection collection, its count and the first row are stored before
                    ' RunWorkerAsync, so the worker starts on row 0 with drvCount as its argument.
                    mgr = dgvPMBox.SelectedRows
                    drvIndex = 0
                    drvCount = mgr.Count
                    GoBackgroundWorker(True)
                    lblOperation.Text = ""
                    pbProcess.Value = 0
                    intPerc = 0
                    dblPerc = 0
                    drv = mgr(drvIndex)
                    mbCancelled = False
                    BackgroundWorker1.RunWorkerAsync(drvCount)
                Catch ex As Exception
                    ' If setup throws, for example RunWorkerAsync raising
                    ' InvalidOperationException while the worker is still busy, only the cursor is
                    ' restored and nothing is logged.
                    Me.Cursor = Cursors.Default
                End Try

            ' Playlists offer no overwrite choice because DownloadPlaylist does no duplicate
            ' check.
            Case 1
                dgvLocalPL.ClearSelection()
                If dgvBoxPL.SelectedRows.Count = 0 Then Exit Select
                Me.Cursor = Cursors.WaitCursor
                Try
                    strThreadOp = "DownloadPL"
                    mgr = dgvBoxPL.SelectedRows
                    drvIndex = 0
                    drvCount = mgr.Count
                    GoBackgroundWorker(True)
                    lblOperation.Text = ""
                    pbProcess.Value = 0
                    intPerc = 0
                    dblPerc = 0
                    drv = mgr(drvIndex)
                    mbCancelled = False
                    BackgroundWorker1.RunWorkerAsync(drvCount)
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Handles one song row: cancellation check, duplicate check through DuplicateDate, service
    ''' download of the song dataset, page images and annotations, chord annotation files, icons,
    ''' and finally InsertSong into the local library. Any failure ends the steps for this row only
    ''' and leaves a message in the log.
    ''' </summary>
    Private Sub DownloadSongs()
        Dim Row As System.Data.DataRow
        Dim strImg As String
        Dim strImgKey As String
        Dim uploadDt As DateTime
        Dim strDupMessage As String
        Dim strDupTitle As String
        Dim CreateDt As DateTime
        strDupMessage = ""

        strRTBmessage = ""
        If Me.BackgroundWorker1.CancellationPending Then
            strRTBmessage = "Download cancelled"
            AddtoMessage()
            GoBackgroundWorker(False)
            Exit Sub
        End If
        ' Rows hidden in the grid are skipped, but progress is still reported so the display keeps
        ' moving.
        If Not drv.Visible Then
            BackgroundWorker1.ReportProgress(intPerc)
            Exit Sub
        End If

        thisSongID = drv.Cells("SongID").Value
        strImgKey = drv.Cells("DefaultTitle").Value
        uploadDt = drv.Cells("MaintDate").Value
        ' A pubsong value of 0 marks a user song; any other value makes it a publisher song, which
        ' reads CreateDate and switches both the dataset call below and the file calls in
        ' DownloadFile.
        If drv.Cells("pubsong").Value = 0 Then
            mbPublisherSong = False
        Else
            dtCreateDate = drv.Cells("CreateDate").Value
            mbPublisherSong = True
        End If

        strRTBmessage = "Checking for duplicates: " & strImgKey
        BackgroundWorker1.ReportProgress(intPerc)
        ' The duplicate lookup takes the title from grid column 2 by index, while the messages use
        ' the DefaultTitle cell by name.
        strDupTitle = drv.Cells(2).Value
        strDupMessage = ""

        '''''''' Check for duplicates and overwrite option first
        CreateDt = DuplicateDate(strDupTitle)
        ' mbEdit starts False so the song is inserted as new unless an overwrite case below
        ' applies. A DateTime.MinValue result is treated as no local duplicate.
        mbEdit = False
        If Not CreateDt = DateTime.MinValue Then
            Select Case intOverwrite
                Case 0
                    strDupMessage = "Duplicate song not downloaded: " & strImgKey
                    GoTo leaveDownloadSong
                Case 1
                    ' Equal dates count as not newer, so with option 1 a server copy maintained at
                    ' the same moment as the local copy is skipped.
                    If uploadDt <= CreateDt Then
                        strDupMessage = "Duplicate song not newer, not downloaded: " & strImgKey
                        GoTo leaveDownloadSong
                    End If
                    mbEdit = True
                Case 2
                    mbEdit = True
            End Select
        End If
' Reached by GoTo with a skip message set, or by falling through with it empty; downloading needs
' both an empty message and a positive SongID, otherwise the (possibly empty) message is logged.
leaveDownloadSong:
        If strDupMessage = "" And thisSongID > 0 Then
            strRTBmessage = "Downloading " & strImgKey
            BackgroundWorker1.ReportProgress(intPerc)
            mbImgDownloaded = True
            Dim dsDet As DataSet
            Try
                If mbPublisherSong Then
                    ' The returned dataset is read below through the tables Images, ChordAnnots,
                    ' SongLinks and Song.
                    dsDet = PMService.DownloadPubSongsNew(thisSongID, mdlBox.gUserID, "YOUR_SERVICE_KEY")
                Else
                    dsDet = PMService.DownloadSong(thisSongID, mdlBox.gUserID, "YOUR_SERVICE_KEY")
                End If
            Catch ex As Exception
                ' A failed service call ends work on this song only; the next row is unaffected.
                strRTBmessage = "Could not download " & strImgKey
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Exit Sub
            End Try
            If Me.BackgroundWorker1.CancellationPending Then
                strRTBmessage = "Cancelled ..."
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Exit Sub
            End If

            strImg = ""
            '   Download pages
            Try
                Dim iIconCount As Integer = dsDet.Tables("Images").Rows.Count
                Dim iPageCount As Integer = 0

                '    Download Pages
                If dsDet.Tables("Images").Rows.Count > 0 Then
                    For Each Row In dsDet.Tables("Images").Rows()
                        iPageCount += 1
                        ' Progress per page is added only when a single song is selected: 4 pages
                        ' add 100 \ 4 = 25 each, while 3 pages add 33 each and reach 99 through
                        ' integer division. iIconCount is the page count and is non-zero here
                        ' because of the check above.
                        If mgr.Count = 1 Then intPerc += 100 \ iIconCount
                        ' Cancelling between pages clears mbImgDownloaded, so the loop exits and
                        ' the song is not inserted.
                        If Me.BackgroundWorker1.CancellationPending Then
                            strRTBmessage = "Download stopped"
                            AddtoMessage()
                            mbImgDownloaded = False
                        Else
                            strImg = Row("ImgPath")
                            strRTBmessage = strImgKey & " - downloading Page " & iPageCount.ToString
                            BackgroundWorker1.ReportProgress(intPerc)
                            mbImgDownloaded = DownloadFile(strImg)
                        End If
                        If mbImgDownloaded = False Then Exit For
                        ' The annotation file is optional; a null or empty name leaves the page
                        ' result as it was.
                        If Not Row.IsNull("ImgAnnotation") Then
                            strImg = Row("ImgAnnotation")
                            If Not strImg = String.Empty Then mbImgDownloaded = DownloadFile("Annotations\" & strImg)
                            If mbImgDownloaded = False Then Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Any exception here, including a missing Images table, is logged with this
                ' annotation wording and stops the song from being inserted.
                strRTBmessage = "Error downloading: Annotations\" & strImg
                AddtoMessage()
                mbImgDownloaded = False
            End Try

            If mbImgDownloaded Then
                '    Download chord annots
                Try
                    ' A failed chord annotation download stops the loop and clears
                    ' mbImgDownloaded, which skips the insert; exceptions here leave the flag as
                    ' last set.
                    If dsDet.Tables("ChordAnnots").Rows.Count > 0 Then
                        strImg = ""
                        For Each Row In dsDet.Tables("ChordAnnots").Rows()
                            strImg = Row("pageAnnotation")
                            mbImgDownloaded = DownloadFile("Annotations\" & strImg)
                            If mbImgDownloaded = False Then Exit For
                        Next
                    End If
                Catch ex As Exception

                End Try
            Else
                BackgroundWorker1.ReportProgress(intPerc)
            End If
            If mbImgDownloaded Then
                Try
                    ' missingIconGUIDs is cleared for each song so a previous song's value does
                    ' not carry into this insert.
                    missingIconGUIDs = ""
                    If dsDet.Tables("SongLinks").Rows.Count > 0 Then
                        missingIconGUIDs = downloadIcons(dsDet.Tables("SongLinks"))
                    End If

                Catch ex As Exception

                End Try

                Try
                    If dsDet.Tables("Song").Rows.Count > 0 Then
                        Row = dsDet.Tables("Song").Rows(0)
                        ' On success the message says updated or added according to mbEdit; on
                        ' failure it uses the shared errmessage text.
                        If InsertSong(Row, dsDet, mdlBox.gUserID) Then
                            If mbEdit Then
                                strRTBmessage = "Song updated: " & Row("DefaultTitle")
                            Else
                                strRTBmessage = "Song added: " & Row("DefaultTitle")
                            End If
                            mbSongUpdated = True
                            ' lastUpdateSong keeps the title of the most recently inserted song in
                            ' this run.
                            lastUpdateSong = Row("DefaultTitle")
                        Else
                            strRTBmessage = errmessage & ": " & Row("DefaultTitle")
                        End If
                    Else
                        strRTBmessage = "Could not download " & strImgKey
                    End If
                Catch ex As Exception
                    ' Any exception while inserting is replaced by one localized connection
                    ' message.
                    strRTBmessage = LanguageStrings.getLangWebMsg("Error encountered - check your internet connection")
                End Try
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
            End If
        Else
            strRTBmessage = strDupMessage
            AddtoMessage()
            BackgroundWorker1.ReportProgress(intPerc)
        End If

    End Sub

    ''' <summary>
    ''' Downloads one playlist row and inserts it through InsertPL. There is no duplicate check, so
    ''' strDupMessage stays empty and only the positive-ID test decides whether anything happens.
    ''' </summary>
    Private Sub DownloadPlaylist()
        Dim ds As DataSet
        Dim Row As System.Data.DataRow
        Dim strImgKey As String
        Dim strDupMessage As String
        strDupMessage = ""

        strRTBmessage = ""
        If Me.BackgroundWorker1.CancellationPending Then
            strRTBmessage = "Download cancelled"
            AddtoMessage()
            GoBackgroundWorker(False)
            Exit Sub
        End If

        ' The playlist ID and name are read by column index 0 and 2.
        thisPLID = drv.Cells(0).Value
        strImgKey = drv.Cells(2).Value
        strDupMessage = ""

        If strDupMessage = "" And thisPLID > 0 Then
            strRTBmessage = "Downloading " & strImgKey
            BackgroundWorker1.ReportProgress(intPerc)
            mbImgDownloaded = True
            Try
                ds = PMService.DownloadPlaylist(thisPLID, mdlBox.gUserID, "YOUR_SERVICE_KEY")

            Catch ex As Exception
                strRTBmessage = "Could not download " & strImgKey
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Exit Sub
            End Try
            If Me.BackgroundWorker1.CancellationPending Then
                strRTBmessage = "Cancelled ..."
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Exit Sub
            End If

            Try
                If ds.Tables("Playlist").Rows.Count > 0 Then
                    Row = ds.Tables("Playlist").Rows(0)
                    If InsertPL(Row, ds) Then
                        ' On success the message carries strPLSongs on a new line after the
                        ' playlist name, and gRefreshPLs and mbSongUpdated are raised; they are
                        ' not raised on failure.
                        strRTBmessage = "Playlist downloaded: " & strImgKey & vbCrLf & strPLSongs
                        mbSongUpdated = True
                        gRefreshPLs = True
                    Else
                        strRTBmessage = errmessage & ": " & strImgKey
                    End If
                Else
                    strRTBmessage = "Could not download " & strImgKey
                End If
            Catch ex As Exception
                strRTBmessage = LanguageStrings.getLangWebMsg("Error encountered - check your internet connection")
            End Try
            AddtoMessage()
            BackgroundWorker1.ReportProgress(intPerc)
        End If
    End Sub


    ''' <summary>
    ''' Joins each new status onto the run log with CRLF, without a leading break for the first
    ''' entry: "A" then "B" gives "A", CRLF, "B". An empty status still adds a blank line once the
    ''' log has text.
    ''' </summary>
    Private Sub AddtoMessage()
        If strMessage = "" Then
            strMessage = strRTBmessage
        Else
            strMessage = strMessage & vbCrLf & strRTBmessage
        End If
    End Sub

    ''' <summary>
    ''' Inserts the playlist header inside a transaction, reads the new key through an output
    ''' parameter, passes the same command and key to UpdatePLDetails, then commits or rolls back.
    ''' Returns mbSuccess and sets errmessage on every path.
    ''' </summary>
    Private Function InsertPL(dr As DataRow, ds As DataSet) As Boolean
        Dim iPLID As Integer = 0
        mbSuccess = False
        ' The Using block disposes the connection even when an exception leaves the Try blocks.
        Dim OvConnection As New VistaDBConnection(GlobalVar.dbConnections.curConString)

        Using OvConnection
            Try
                OvConnection.Open()

                Dim ChildCommand As VistaDBCommand = OvConnection.CreateCommand()
                Dim ChildTransaction As VistaDBTransaction = OvConnection.BeginTransaction()
                Try
                    ' One batch both inserts and copies @@IDENTITY into the output parameter, so
                    ' the key is read without a second query.
                    ChildCommand.CommandText = "Insert into Playlists(PLName, CreateDate, MaintDate) values(@PLName, @CreateDate, @MaintDate); SET @Identity = @@IDENTITY;"
                    ChildCommand.CommandType = CommandType.Text
                    ChildCommand.Transaction = ChildTransaction
                    With ChildCommand
                        .Parameters.Add("@PLName", VistaDBType.NVarchar)
                        .Parameters.Add("@CreateDate", VistaDBType.DateTime)
                        .Parameters.Add("@MaintDate", VistaDBType.DateTime)
                        .Parameters.Add("@Identity", VistaDBType.Int)
                        .Parameters("@Identity").Direction = ParameterDirection.Output
                        ' Mid keeps at most the first 30 characters of the name; CDate throws on a
                        ' non-date value, which the Catch below turns into a rollback.
                        .Parameters("@PLName").Value = Mid(dr("PLName"), 1, 30)
                        .Parameters("@CreateDate").Value = CDate(dr("CreateDate"))
                        .Parameters("@MaintDate").Value = CDate(dr("MaintDate"))
                        mbSuccess = True
                        ' A cancel request at this point rolls back before anything is executed.
                        If Me.BackgroundWorker1.CancellationPending Then
                            errmessage = "Download stopped"
                            BackgroundWorker1.ReportProgress(intPerc)
                            mbSuccess = False
                        End If


                        If mbSuccess Then
                            ' Exactly one affected row counts as success; any other count rolls
                            ' back.
                            If .ExecuteNonQuery = 1 Then
                                iPLID = .Parameters("@Identity").Value
                                mbSuccess = True
                                errmessage = "Playlist header added"
                                ' UpdatePLDetails runs on the same command and so inside the same
                                ' transaction; its outcome is not read here, and the commit
                                ' depends on mbSuccess as it stands afterwards.
                                UpdatePLDetails(ChildCommand, iPLID, ds)
                            Else
                                mbSuccess = False
                                errmessage = "Cannot add playlist header"
                            End If
                        Else
                            mbSuccess = False
                            errmessage = "Cannot set parameters"
                        End If
                        If mbSuccess Then
                            ChildTransaction.Commit()
                            mbSongUpdated = True
                        Else
                            ChildTransaction.Rollback()
                        End If

                    End With
                Catch ex As Exception
                    mbSuccess = False
                    errmessage = "Playlist insert failed - " & ex.Message
                    ' If Rollback itself throws, the outer Catch records the message instead.
                    ChildTransaction.Rollback()
                End Try
            Catch ex As Exception
                ' The outer Catch covers failures of Open and BeginTransaction, where there is
                ' nothing to roll back.
                mbSuccess = False
                errmessage = "Playlist insert failed - " & ex.Message
            End Try
            OvConnection.Close()
        End Using
        Return mbSuccess
    End Function


    ''' <summary>
    ''' Fetches one file by relative path and writes it under GlobalVar.picFolder at the same
    ''' relative path. Returns True when written or already present, and False for a rejected path,
    ''' a file the server does not return, or an exception.
    ''' </summary>
    Private Function DownloadFile(strPath As String) As Boolean
        Dim imgByte() As Byte
        Dim strLocalPath As String
        Try
            ' The path is checked before any request, so nothing is fetched or written outside the
            ' picture folder.
            If Not IsInsidePicFolder(strPath) Then
                strRTBmessage = "Invalid file path: " & strPath
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Return False
            End If
            If mbPublisherSong Then
                ' Publisher files are requested with a leading backslash; user files are requested
                ' as given.
                imgByte = PMService.DownloadPubFile("\" & strPath, mdlBox.gUserID, "YOUR_SERVICE_KEY")
            Else
                imgByte = PMService.DownloadFile(strPath, mdlBox.gUserID, "YOUR_SERVICE_KEY")
            End If
            If imgByte Is Nothing Then
                strRTBmessage = "Could not find " & strPath & " on server"
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Return False
            End If
            ' For "Annotations\a.png" the file name is "a.png", so Mid keeps the first 17 - 5 = 12
            ' characters, "Annotations\", and that folder is created under picFolder if missing. A
            ' bare file name needs no folder.
            strLocalPath = System.IO.Path.GetFileName(strPath)
            If Not strLocalPath = strPath Then
                If Not My.Computer.FileSystem.DirectoryExists(GlobalVar.picFolder & "\" & Mid(strPath, 1, strPath.Length - strLocalPath.Length)) Then
                    My.Computer.FileSystem.CreateDirectory(GlobalVar.picFolder & "\" & Mid(strPath, 1, strPath.Length - strLocalPath.Length))
                End If
            End If

            ' An existing local file is never replaced; that still counts as success, and the note
            ' is reported but not added to the log.
            If Not My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\" & strPath) Then
                Using strmImg As System.IO.MemoryStream = New System.IO.MemoryStream(imgByte)
                    ' 1048576 bytes is one MiB, so 3,145,728 bytes gives 3.0 and a resize is
                    ' tried. When resizing is not tried or returns False, the original bytes are
                    ' written unchanged.
                    Dim fSize As Double = strmImg.Length / 1048576
                    Dim bResize As Boolean = False
                    If fSize > 2 Then
                        Dim imgClass As New imagectl(True)
                        bResize = imgClass.resizeImgFile(strmImg, GlobalVar.picFolder & "\" & strPath)
                    End If
                    If Not bResize Then
                        Using fstrm As System.IO.FileStream = New System.IO.FileStream(GlobalVar.picFolder & "\" & strPath, FileMode.Create)
                            strmImg.WriteTo(fstrm)
                        End Using
                    End If
                End Using
                Return True
            Else
                strRTBmessage = strPath & " - duplicate image not replaced"
                BackgroundWorker1.ReportProgress(intPerc)
                Return True
            End If
        Catch ex As Exception
            strRTBmessage = LanguageStrings.getLangWebMsg("Error encountered - check your internet connection")
            AddtoMessage()
            BackgroundWorker1.ReportProgress(intPerc)
            ' Clearing mbImgDownloaded here also stops DownloadSongs from inserting the song.
            mbImgDownloaded = False
            System.Windows.Forms.Application.DoEvents()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both paths go through GetFullPath, so ".." segments are resolved before comparing:
    ''' "sub\a.png" stays inside picFolder, while "..\a.png" resolves to its parent and is rejected.
    ''' The length test also rejects a path that resolves to the folder itself, such as an empty
    ''' one.
    ''' </summary>
    Private Function IsInsidePicFolder(strPath As String) As Boolean
        Dim basePath As String = System.IO.Path.GetFullPath(GlobalVar.picFolder & "\")
        ' The trailing separator stops a sibling folder whose name begins with the same text from
        ' passing the prefix test.
        If Not basePath.EndsWith(System.IO.Path.DirectorySeparatorChar) Then basePath &= System.IO.Path.DirectorySeparatorChar
        Dim fullPath As String = System.IO.Path.GetFullPath(GlobalVar.picFolder & "\" & strPath)
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) AndAlso fullPath.Length > basePath.Length
    End Function


    ''' <summary>
    ''' Deletes one playlist on the service and logs the returned text with the playlist name.
    ''' mbSongUpdated is set whenever the call returns, whatever the text says; local data is not
    ''' touched.
    ''' </summary>
    Private Sub DeletePL()
        Dim strImgKey As String
        Dim strResult As String
        strImgKey = ""
        strRTBmessage = ""
        If Me.BackgroundWorker1.CancellationPending Then
            strRTBmessage = "Delete stopped"
            AddtoMessage()
            BackgroundWorker1.ReportProgress(intPerc)
            GoBackgroundWorker(False)
            Exit Sub
        End If
        thisPLID = drv.Cells(0).Value
        strImgKey = drv.Cells(2).Value

        Try
            strResult = PMService.DeletePlaylist(mdlBox.gUserID, thisPLID, "YOUR_SERVICE_KEY")
            mbSongUpdated = True

            strRTBmessage = strResult & " - " & strImgKey
            BackgroundWorker1.ReportProgress(intPerc)
        Catch ex As Exception
            strRTBmessage = "Connection lost"
            BackgroundWorker1.ReportProgress(intPerc)
        End Try
        AddtoMessage()
    End Sub

    ''' <summary>
    ''' Deletes one song on the service, then marks the matching local grid row by replacing its
    ''' Image cell with a 16x16 thumbnail tagged "local". Rows are matched by trimmed songGUID, and
    ''' only the first match is changed.
    ''' </summary>
    Private Sub DeleteSongs()
        Dim strImgKey As String
        Dim strResult As String
        Dim i As Integer
        Dim strSongGUID As String
        strImgKey = ""
        strRTBmessage = ""
        If Me.BackgroundWorker1.CancellationPending Then
            ' This cancel message is reported but not added to strMessage, since AddtoMessage is
            ' not called before leaving.
            strRTBmessage = "Delete stopped"

            BackgroundWorker1.ReportProgress(intPerc)
            GoBackgroundWorker(False)
            Exit Sub
        End If

        strSongGUID = drv.Cells("songGUID").Value.ToString.Trim
        thisSongID = drv.Cells("SongID").Value
        strImgKey = drv.Cells("DefaultTitle").Value

        ' Only the value 1 blocks deletion here, and the refusal is logged like any other result.
        If drv.Cells("pubsong").Value = 1 Then
            strRTBmessage = "Cannot delete purchased song"
        Else
            Try
                strResult = PMService.DeleteSong(mdlBox.gUserID, thisSongID, "YOUR_SERVICE_KEY")
                For i = 0 To dgvLocal.RowCount - 1
                    If dgvLocal.Rows(i).Cells("songGUID").Value.ToString.Trim = strSongGUID Then
                        Try
                            ' GetThumbnailImage needs an abort callback, which noImage supplies. A
                            ' failure here leaves the cell as it was and does not affect the
                            ' deletion result.
                            Dim bmImage As System.Drawing.Image = My.Resources.bullet_star.GetThumbnailImage(16, 16, New System.Drawing.Image.GetThumbnailImageAbort(AddressOf noImage), IntPtr.Zero)
                            bmImage.Tag = "local"
                            dgvLocal.Rows(i).Cells("Image").Value = bmImage
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
                mbSongUpdated = True

                strRTBmessage = strResult & " - " & strImgKey
                BackgroundWorker1.ReportProgress(intPerc)
                System.Windows.Forms.Application.DoEvents()
            Catch ex As Exception
                strRTBmessage = "Connection lost"
                BackgroundWorker1.ReportProgress(intPerc)

            End Try
        End If
        AddtoMessage()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteRows()
    End Sub

    ''' <summary>
    ''' Confirms, then starts the worker with "Delete" or "DeletePL" using the same setup as
    ''' downloads. strMessage is not cleared here, so the log keeps earlier entries.
    ''' </summary>
    Private Sub DeleteRows()
        mbUploaded = False
        mbSongUpdated = False
        Select Case tcBox.SelectedIndex
            Case 0
                If dgvPMBox.SelectedRows.Count = 0 Then Exit Sub
                ' Only a Yes answer starts the worker; No leaves everything unchanged.
                If MsgBox(LanguageStrings.getLangMessage("Are you sure you want to delete the selected song(s)"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, LanguageStrings.getLangMessage("Confirm delete")) = MsgBoxResult.Yes Then
                    Me.Cursor = Cursors.WaitCursor
                    strThreadOp = "Delete"
                    mgr = dgvPMBox.SelectedRows
                    drvIndex = 0
                    drvCount = mgr.Count
                    GoBackgroundWorker(True)
                    lblOperation.Text = ""
                    pbProcess.Value = 0
                    intPerc = 0
                    dblPerc = 0
                    drv = mgr(drvIndex)
                    mbCancelled = False
                    BackgroundWorker1.RunWorkerAsync(drvCount)
                End If
            Case 1
                If dgvBoxPL.SelectedRows.Count = 0 Then Exit Sub
                If MsgBox(LanguageStrings.getLangPLMsg("Are you sure you want to delete the selected Playlist(s)"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, LanguageStrings.getLangMessage("Confirm delete")) = MsgBoxResult.Yes Then
                    Me.Cursor = Cursors.WaitCursor
                    strThreadOp = "DeletePL"
                    mgr = dgvBoxPL.SelectedRows
                    drvIndex = 0
                    drvCount = mgr.Count
                    GoBackgroundWorker(True)
                    lblOperation.Text = ""
                    pbProcess.Value = 0
                    intPerc = 0
                    dblPerc = 0
                    drv = mgr(drvIndex)
                    mbCancelled = False
                    BackgroundWorker1.RunWorkerAsync(drvCount)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Copies only the selected text of a focused TextBox or RichTextBox; other focused controls
    ''' copy nothing.
    ''' </summary>
    Private Sub tsmCopy_Click(sender As Object, e As EventArgs) Handles tsmCopy.Click
        If TypeOf (ActiveControl) Is TextBox Then
            Clipboard.SetDataObject(CType(ActiveControl, TextBox).SelectedText)
        ElseIf TypeOf (ActiveControl) Is RichTextBox Then
            Clipboard.SetDataObject(CType(ActiveControl, RichTextBox).SelectedText)
        End If

    End Sub

    ''' <summary>
    ''' Select all applies only when a RichTextBox has focus.
    ''' </summary>
    Private Sub tsmSelAll_Click(sender As Object, e As EventArgs) Handles tsmSelAll.Click
        If TypeOf (ActiveControl) Is RichTextBox Then
            With CType(ActiveControl, RichTextBox)
                .SelectionStart = 0
                .SelectionLength = .TextLength()
            End With
        End If
    End Sub

    ''' <summary>
    ''' An empty box shows a notice and opens no dialog.
    ''' </summary>
    Private Sub savertftoFile(rtf As RichTextBox)
        If rtf.Text = "" Then
            MessageBox.Show("Nothing to save!", "No text to save")
            Exit Sub
        End If
        Dim TfileD As New SaveFileDialog
        With TfileD
            .DefaultExt = "*.rtf"
            .Filter = "RTF file|*.rtf"
            ' Saving needs both an OK result and a non-empty file name.
            If TfileD.ShowDialog = DialogResult.OK And .FileName.Length > 0 Then
                ' The file is written as rich text, matching the .rtf extension, so formatting is
                ' kept.
                rtf.SaveFile(.FileName, RichTextBoxStreamType.RichText)
            End If
        End With
    End Sub

    Private Sub btnSavePMlog_Click(sender As Object, e As EventArgs) Handles btnSavePMlog.Click
        savertftoFile(rtbPM4)
    End Sub

    Private Sub btnPMBoxSaveLog_Click(sender As Object, e As EventArgs) Handles btnPMBoxSaveLog.Click
        savertftoFile(rtbPMBox)
    End Sub

    ''' <summary>
    ''' SelectedText inserts at the caret, and the caret is moved to the end after each call, so
    ''' successive calls append lines, with CRLF added only when the box already has text.
    ''' </summary>
    Private Sub updateRTFbox(rtf As RichTextBox, strText As String)
        With rtf
            If .TextLength > 0 Then
                .SelectedText = vbCrLf & strText
            Else
                .SelectedText = strText
            End If
            .SelectionLength = 0
            .SelectionStart = .TextLength
            .ScrollToCaret()
        End With
    End Sub

    ''' <summary>
    ''' True shows the signed-in controls and hides the login and create-account links; False does
    ''' the reverse. The usage bar and progress panel are hidden in both cases, and Panel2 is
    ''' enabled only for True.
    ''' </summary>
    Private Sub enableWebctls(ByVal bVal As Boolean)
        btnLogin.Visible = Not (bVal)
        pbUsed.Visible = False
        flpProgess.Visible = False
        llSubscribe.Visible = bVal
        llLogout.Visible = bVal
        lblUsername.Visible = bVal
        lblStorage.Visible = bVal
        llCreateAccount.Visible = Not (bVal)
        SplitContainer1.Panel2.Enabled = bVal
    End Sub

#End Region
End Class
