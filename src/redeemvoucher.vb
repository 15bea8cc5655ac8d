''' <summary>
''' Signs the user in, or lets them register, then redeems a songbook voucher through the PM5 web
''' service. Afterwards it either closes so the caller can handle song choice, or downloads every
''' song in the songbook into the local VistaDB database. The login and register panels swap each
''' other in and out of pnlContainer; a valid login shows the voucher panel, and a validated voucher
''' stores the songbook ID and name for the download. Downloading fetches the songbook's song list,
''' then a BackgroundWorker calls DownloadSongs once per row. Each call fetches the song, its page
''' and annotation files and any missing link icons, and writes the song through InsertSong in one
''' transaction. The worker and the UI handlers share the status line, the report in strMessage and
''' the mbUpdating flag; when the worker ends, the report is shown and the form closes with
''' DialogResult.OK.
''' </summary>
Public Class RedeemVoucher
    Private pnlLogin As New login
    Private pnlRegister As New Register
    Private PMService As New PM5WebService.PM5userSoapClient
    ''' <summary>
    ''' Songbook ID from a successful voucher redemption; startDownload passes it to the service to
    ''' list the songbook's songs.
    ''' </summary>
    Private intSongbookID As Integer
    Private strSongbookname As String
    ''' <summary>
    ''' Current row of the SongbookSongs table; startDownload sets it to row 0, and the worker loop
    ''' moves it on after each DownloadSongs call.
    ''' </summary>
    Private drv As DataRow
    ''' <summary>
    ''' Set by DownloadFile and the download loops; while it is False, DownloadSongs skips chord
    ''' annotations, icons and the database write for the current song.
    ''' </summary>
    Private mbImgDownloaded As Boolean = True
    ''' <summary>
    ''' True when a song with the same GUID already exists locally, so InsertSong updates the row in
    ''' dupSongID instead of adding a new song.
    ''' </summary>
    Private mbEdit As Boolean = False
    Private dupSongID As Integer
    Private strThreadOp As String
    ''' <summary>
    ''' True while the worker runs; FormClosing uses it to refuse a user close in the middle of a
    ''' download.
    ''' </summary>
    Private mbUpdating As Boolean = False
    Private intOverwrite As Integer
    Private dsSongbook As DataSet
    ''' <summary>
    ''' drvIndex and drvCount index and count the SongbookSongs rows; the worker loop runs drvCount
    ''' times and uses drvIndex to fetch the next row.
    ''' </summary>
    Private drvIndex As Integer
    Private drvCount As Integer
    ''' <summary>
    ''' Percentage passed to ReportProgress; dblPerc keeps the unrounded running total, so rounding
    ''' errors do not add up from song to song.
    ''' </summary>
    Private intPerc As Integer = 0
    Private mbCancelled As Boolean
    Private mbSongUpdated As Boolean
    ''' <summary>
    ''' Report text gathered across all songs by AddtoMessage and shown in the Report dialog when
    ''' the worker completes.
    ''' </summary>
    Private strMessage As String = ""
    Private dblPerc As Double = 0
    ''' <summary>
    ''' Latest status line; the worker sets it, ProgressChanged reads it on the UI thread, and
    ''' AddtoMessage appends it to the report.
    ''' </summary>
    Private strRTBmessage As String = ""
    ''' <summary>
    ''' Success flag shared by InsertSong, setparams and checkCancellation; any of them can clear
    ''' it, which forces a rollback.
    ''' </summary>
    Private mbSuccess As Boolean
    Private thisSongID As Integer
    Private dtCreateDate As Date
    ''' <summary>
    ''' Music key chosen by setparams (musicKey, else SongKey) and passed to the image update in
    ''' InsertSong.
    ''' </summary>
    Private curMusicKey As String = ""
    ''' <summary>
    ''' Comma-separated icon GUIDs returned by downloadIcons and passed on to the song-link update.
    ''' </summary>
    Private missingIconGUIDs As String = ""
    ''' <summary>
    ''' Outcome text from InsertSong and its helpers; when an insert fails, DownloadSongs puts it
    ''' before the song title in the report.
    ''' </summary>
    Private errmessage As String
    ''' <summary>
    ''' Title of the last song written; used to refresh the main window's song list.
    ''' </summary>
    Private lastUpdateSong As String = ""

#Region "Form Start up"
    ''' <summary>
    ''' Refreshes the main window's song list on the last song written, if any song was written.
    ''' </summary>
    Private Sub RedeemVoucher_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        If lastUpdateSong <> "" Then MDIMain.RefreshSongs(lastUpdateSong)
    End Sub
    Private Sub RedeemVoucher_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only closes started by the user are blocked while a download runs; closes started from
        ' code are not affected.
        If e.CloseReason = CloseReason.UserClosing Then
            If mbUpdating Then
                e.Cancel = True
                Return
            End If
        End If
    End Sub


    Private Sub RedeemVoucher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The login panel is hosted in pnlContainer and centred horizontally. Its buttons and the
        ' register panel's are wired here so the panels can replace each other.
        pnlLogin.LoadSettings()
        pnlContainer.Controls.Add(pnlLogin)
        pnlLogin.Top = 0
        pnlLogin.Height = pnlContainer.Height
        pnlLogin.Left = (pnlContainer.Width - pnlLogin.Width) \ 2
        AddHandler pnlLogin.OK.Click, AddressOf doLogin
        AddHandler pnlLogin.llRegister.Click, AddressOf doRegister
        AddHandler pnlRegister.btnRegister.Click, AddressOf ValidateRegister
        AddHandler pnlRegister.btnCancelReg.Click, AddressOf showLogin
        ' Picks the localised header image; any language other than French or German gets the
        ' default image.
        Select Case CurrentUser.UserLanguage
            Case "French"
                PictureBox2.Image = My.Resources.redeemvoucherfr
            Case "German"
                PictureBox2.Image = My.Resources.redeemvoucherde
            Case Else
                PictureBox2.Image = My.Resources.redeemvoucher
        End Select

    End Sub
#End Region
    Private Sub doLogin()
        ' click_OK runs the panel's own login check; the login panel is removed and voucher entry
        ' shown only if IsValid is set afterwards.
        pnlLogin.click_OK()
        If pnlLogin.IsValid Then
            pnlLogin.Hide()
            pnlContainer.Controls.Remove(pnlLogin)
            pnlVoucher.Visible = True
            lblSubmit.Text = getLangMessage("You have successfully logged in to your VeldaRa Box account!")
            lblStatus.Text = getLangMessage("When your Voucher Code is successfully validated, all the songs in the songbook will be placed in your VeldaRa Box account, ready for download to VeldaRa.")
            voucherctls(True)
        End If
        Me.Focus()
    End Sub
    Private Sub showLogin()
        ' Reverses doRegister: removes the register panel, reloads the login panel's saved
        ' settings and docks it to fill the container.
        pnlRegister.Hide()
        pnlContainer.Controls.Remove(pnlRegister)
        pnlLogin.Visible = True
        pnlLogin.LoadSettings()
        pnlContainer.Controls.Add(pnlLogin)
        pnlLogin.Dock = DockStyle.Fill
        Me.Focus()
    End Sub
    Private Sub doRegister()
        ' Replaces the login panel with the register panel, placed at the top of the container and
        ' centred.
        pnlLogin.Hide()
        pnlContainer.Controls.Remove(pnlLogin)
        pnlRegister.Show()
        pnlContainer.Controls.Add(pnlRegister)
        pnlRegister.Top = 0
        pnlRegister.Left = (pnlContainer.Width - pnlRegister.Width) \ 2
    End Sub
    Private Sub ValidateRegister()
        Try
            ' Only a RegisterUser result of exactly "Success" returns to the login panel; any
            ' other result leaves the register panel showing, and exceptions are shown in a
            ' message box.
            If pnlRegister.isValid Then
                If pnlRegister.RegisterUser() = "Success" Then
                    ShowMessageBox(getLangMessage("Registration is successful. Please log in now to use your voucher code."), getLangMessage("Registration successful"), "OK", "")
                    showLogin()
                End If
            End If
        Catch ex As Exception
            ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
    End Sub
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            ' A failure to open the browser is ignored.
            Process.Start("https://www.voucherportal.example")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnSubmitVoucher_Click(sender As Object, e As EventArgs) Handles btnSubmitVoucher.Click
        ' On success the voucher controls are hidden and the download and choose panels shown,
        ' together with the songbook name stored by isValidVoucher.
        If isValidVoucher() Then
            lblStatus.Text = getLangMessage("All the songs in the songbook are now in your VeldaRa Box account, ready for download to VeldaRa.")
            lblSubmit.Text = getLangMessage("Success! Your voucher code has been accepted.") & vbNewLine & "Songbook: " & strSongbookname
            voucherctls(False)

        End If
        Me.Focus()
    End Sub
    ''' <summary>
    ''' True shows the voucher entry controls and hides the download and choose panels; False does
    ''' the reverse, so the two sets are never visible together.
    ''' </summary>
    Private Sub voucherctls(bVal As Boolean)
        txtVoucher.Visible = bVal
        btnSubmitVoucher.Visible = bVal
        pnlDownloadnow.Visible = bVal = False
        pnlChoose.Visible = bVal = False
        lbldesc.Visible = bVal
    End Sub
    Private Function isValidVoucher() As Boolean
        ' Disables this form and the main window and shows a wait form while the blocking service
        ' call runs; DoEvents lets the wait form paint before the call starts.
        Me.Cursor = Cursors.WaitCursor
        Dim frm As New frmWait
        frm.lblwait.Text = getLangMessage("Please wait ...")
        frm.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.Enabled = False
        MDIMain.Enabled = False
        frm.TopMost = True
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.Show()
        Application.DoEvents()
        Try
            ' A new client is created here because the Using block disposes it after the call;
            ' startDownload creates its own client later.
            PMService = New PM5WebService.PM5userSoapClient
            Dim strvals() As String
            Using PMService
                strvals = PMService.redeemSongbookVoucher(gUserID, "", txtVoucher.Text, "YOUR_SERVICE_KEY")
            End Using
            frm.Close()
            Me.Cursor = Cursors.Default
            Me.Enabled = True
            MDIMain.Enabled = True
            ' Elements 0 and 1 of the reply must both convert to True and element 4 must be
            ' numeric; element 3 then holds the songbook name and element 4 its ID. Otherwise
            ' element 2 is shown as the reason. A reply that is too short, or that has text CBool
            ' cannot convert, throws and goes to the Catch below.
            If CBool(strvals(0)) And CBool(strvals(1)) And IsNumeric(strvals(4)) Then
                strSongbookname = strvals(3).ToString
                intSongbookID = strvals(4)
                Return True
            Else
                showWarningMessagbox(strvals(2).ToString, getLangMessage("Error applying voucher"), "OK", "")
                Return False
            End If
        Catch ex As Exception
            ' The UI is re-enabled on this path as well, so a failed call does not leave the main
            ' window disabled.
            frm.Close()
            Me.Cursor = Cursors.Default
            Me.Enabled = True
            MDIMain.Enabled = True
            ShowMessageBox(getLangMessage("Voucher validation has failed with an error:") & vbNewLine & ex.Message & vbNewLine & getLangWebMsg("Please check your internet connection and try again later."), getLangMessage("Validation failure"), "OK", "")
            Return False
        End Try
    End Function
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llDownload.LinkClicked
        ' Records that the download path was taken; the choose link sets it to True instead.
        gVoucherAction = False

        startDownload()
        ' startDownload returns as soon as the worker starts. The message shown here therefore
        ' holds errors that startDownload collected itself, such as a failed song-list request;
        ' RunWorkerCompleted shows the worker's own report later.
        If strMessage <> "" Then showWarningMessagbox(strMessage, getLangMessage("Error"), "OK", "")

    End Sub
#Region "Update Songs for Voucher"

    Private Sub btnChoose_Click(sender As Object, e As EventArgs) Handles llChoose.LinkClicked
        ' Closes with OK and gVoucherAction set to True; no songs are downloaded on this path.
        gVoucherAction = True
        DialogResult = DialogResult.OK
        Close()

    End Sub
    Private Sub startDownload()
        ' The voucher panel is removed so that the progress panel shown by GoBackgroundWorker is
        ' the form's only content during the download.
        pnlVoucher.Visible = False
        pnlContainer.Controls.Remove(pnlVoucher)
        mbSongUpdated = False
        strMessage = ""
        dsSongbook = New DataSet
        PMService = New PM5WebService.PM5userSoapClient
        Try
            ' Fetches the songbook's song list. The SongbookSongs table must be present, and if it
            ' has no rows no worker is started; a failed call is only added to strMessage.
            dsSongbook = PMService.DownloadVoucherIDs(intSongbookID, gUserID, "YOUR_SERVICE_KEY")
            If dsSongbook.Tables.Count > 0 Then
                If dsSongbook.Tables("SongbookSongs").Rows.Count > 0 Then
                    Me.Cursor = Cursors.WaitCursor
                    Try
                        ' Resets the state the worker reads: index, count, progress totals and the
                        ' first row in drv. drv must be set before RunWorkerAsync because DoWork
                        ' processes the current drv before it moves on.
                        intOverwrite = 1
                        drvIndex = 0
                        drvCount = dsSongbook.Tables("SongbookSongs").Rows.Count
                        GoBackgroundWorker(True)
                        lblOperation.Text = ""
                        pbProcess.Value = 0
                        intPerc = 0
                        dblPerc = 0
                        drv = dsSongbook.Tables("SongbookSongs").Rows(drvIndex)
                        mbCancelled = False
                        BackgroundWorker1.RunWorkerAsync(drvCount)
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                    End Try
                End If
            End If

        Catch ex As Exception
            strMessage &= vbNewLine & ex.Message
        End Try

    End Sub
    Private Sub GoBackgroundWorker(ByVal bVal As Boolean)
        ' Shows or hides the progress panel and sets mbUpdating. The cancel button is hidden for a
        ' one-song songbook, where progress instead comes from that song's pages.
        pnlProgess.Visible = bVal
        If bVal = True Then
            pbProcess.Visible = bVal
            btnCancel.Visible = True
        End If
        If bVal = True Then
            If drvCount = 1 Then
                btnCancel.Visible = False
            Else
                btnCancel.Visible = True
            End If
        End If
        mbUpdating = bVal
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' mbCancelled drives the cancelled message at completion. CancelAsync only sets
        ' CancellationPending, which the worker and DownloadSongs check between steps, so the
        ' current step finishes first.
        mbCancelled = True
        BackgroundWorker1.CancelAsync()
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Do some time-consuming work on this thread.

        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        ' Each pass processes one row; drv already points at this pass's row and is moved to the
        ' next row at the end of the pass.
        For iCnt As Integer = 0 To drvCount - 1
            If (BackgroundWorker1.CancellationPending = True) Then
                e.Cancel = True
                Exit For
            Else
                DownloadSongs()
                ' With several songs, each finished song adds 100/drvCount. For example, drvCount
                ' 3 gives dblPerc 33.3, 66.7, 100 and intPerc 33, 67, 100. A single song instead
                ' advances intPerc per page inside DownloadSongs, so the cap at 100 covers both
                ' cases.
                If drvCount > 1 Then
                    dblPerc += 100 / drvCount
                    intPerc = CInt(dblPerc)
                End If
                If intPerc > 100 Then intPerc = 100
                drvIndex += 1
                ' The bound check stops a read past the last row after the final pass.
                If drvIndex < drvCount Then drv = dsSongbook.Tables("SongbookSongs").Rows(drvIndex)
            End If
        Next

    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Runs on the UI thread and copies the reported percentage and the shared status line into
        ' the progress bar and label.
        pbProcess.Value = e.ProgressPercentage
        If BackgroundWorker1.CancellationPending Then
            lblOperation.Text = strRTBmessage & vbNewLine & vbNewLine & getLangMessage("Cancellation pending .. please wait")
        Else
            lblOperation.Text = strRTBmessage
        End If

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            ' gRefreshSongs signals that at least one song was added or updated during this run.
            If mbSongUpdated Then
                gRefreshSongs = True
                mbSongUpdated = False
            End If
        Catch ex As Exception

        End Try

        ' Resets the progress UI and clears mbUpdating before any dialog opens, so the form can
        ' close at the end.
        lblOperation.Text = ""
        pbProcess.Value = 0
        GoBackgroundWorker(False)
        Me.Cursor = Cursors.Default
        ' Put result here
        If mbCancelled Then
            showInfoMessage(getLangMessage("Operation was cancelled"), getLangMessage("Stopped"), "OK", "")
        End If
        ' An exception thrown out of DoWork arrives in e.Error and is added to the report. The
        ' full report is then shown in the Report dialog before the form closes with OK.
        If e.Error IsNot Nothing Then strMessage &= vbNewLine & e.Error.Message
        Report.rtbReport.Text = strMessage
        Report.ShowDialog()
        mbCancelled = False
        strMessage = ""
        If lastUpdateSong <> "" Then MDIMain.RefreshSongs(lastUpdateSong)
        DialogResult = DialogResult.OK
        Close()

    End Sub
    Private Sub DownloadSongs()
        ' Handles the song in drv. It checks for a local duplicate by GUID, downloads the song
        ' data, page images, annotation files, chord annotations and missing link icons, then
        ' writes the song with InsertSong. Each step reports progress and adds failures to the
        ' report, and cancellation is checked between steps.
        Dim strError As String = ""
        Dim strSongTitle As String = ""
        Dim strGUID As String = ""
        strRTBmessage = ""
        If BackgroundWorker1.CancellationPending Then
            strRTBmessage = getLangString("Download cancelled")
            AddtoMessage()
            BackgroundWorker1.ReportProgress(intPerc)
            Exit Sub
        End If
        ' SongID, DefaultTitle and SongGUID are read straight from the row; a null value throws
        ' here, ends the worker and reaches RunWorkerCompleted through e.Error.
        thisSongID = drv.Item("SongID")
        strSongTitle = drv.Item("DefaultTitle")
        strRTBmessage = getLangString("Checking for duplicates: ") & strSongTitle
        BackgroundWorker1.ReportProgress(intPerc)
        strGUID = drv.Item("SongGUID")
        'check duplicate songs
        strError = ""
        'check that song does not exist locally
        If DuplicateSong(strGUID) > 0 Then
            mbEdit = True
        Else
            mbEdit = False
        End If

        ' Only a positive server SongID is downloaded; for any other ID the else branch below logs
        ' strError.
        If strError = "" And thisSongID > 0 Then
            strRTBmessage = getLangString("Downloading") & " " & strSongTitle
            BackgroundWorker1.ReportProgress(intPerc)
            mbImgDownloaded = True
            Dim dsSong As New DataSet
            Try
                ' PMService is the client created in startDownload and reused for every song and
                ' file in the run.
                dsSong = PMService.DownloadPubSongsNew(thisSongID, gUserID, "YOUR_SERVICE_KEY")
            Catch ex As Exception
                strRTBmessage = getLangMessage("Could not download ") & strSongTitle
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Return
            End Try
            ' A cancel that arrives after the song data is fetched stops before any file is
            ' written.
            If BackgroundWorker1.CancellationPending Then
                strRTBmessage = getLangMessage("Cancelled ...")
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Return
            End If
            Dim strImgpath As String = ""
            'Add/Replace song images 
            Try
                Dim intcount As Integer = dsSong.Tables("Images").Rows.Count
                Dim intCnt As Integer = 0
                ' In a one-song songbook each page adds 100 \ page count to intPerc; for example,
                ' 3 pages give 33, 66 and 99. Any failed file ends the loop with mbImgDownloaded
                ' False, which skips the remaining steps for this song.
                If dsSong.Tables("Images").Rows.Count > 0 Then
                    For Each drv1 As DataRow In dsSong.Tables("Images").Rows
                        intCnt += 1
                        If drvCount = 1 Then intPerc += 100 \ intcount
                        If BackgroundWorker1.CancellationPending Then
                            strRTBmessage = getLangMessage("Download stopped")
                            AddtoMessage()
                            mbImgDownloaded = False
                            Exit For
                        End If
                        strImgpath = drv1.Item("ImgPath")

                        'download image
                        strRTBmessage = strSongTitle & getLangMessage(" - downloading Page ") & intCnt.ToString
                        BackgroundWorker1.ReportProgress(intPerc)
                        ' DownloadFile also returns True when the file already exists locally, so
                        ' pages that are already present do not stop the song.
                        mbImgDownloaded = DownloadFile(strImgpath)
                        If mbImgDownloaded = False Then Exit For
                        'download annotations
                        If drv1.IsNull("ImgAnnotation") = False Then
                            strImgpath = drv1.Item("ImgAnnotation")
                            If strImgpath <> String.Empty Then
                                mbImgDownloaded = DownloadFile("Annotations\" & strImgpath)
                                If mbImgDownloaded = False Then Exit For
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Any exception in the image loop, for example a missing Images table, marks the
                ' song's files as failed; the message names the last path tried.
                strRTBmessage = "Error downloading: Annotations\" & strImgpath
                AddtoMessage()
                mbImgDownloaded = False
            End Try
            'add/replace chord annotations if applicable
            If mbImgDownloaded Then
                Try
                    If dsSong.Tables("ChordAnnots").Rows.Count > 0 Then
                        strImgpath = ""
                        For Each drvChd As DataRow In dsSong.Tables("ChordAnnots").Rows
                            strImgpath = drvChd.Item("pageAnnotation")
                            mbImgDownloaded = DownloadFile("Annotations\" & strImgpath)
                            If mbImgDownloaded = False Then Exit For
                        Next
                    End If
                Catch ex As Exception

                End Try
            Else
                BackgroundWorker1.ReportProgress(intPerc)
            End If

            'Download icons needed for this song

            'get icons in database (Should only need to be done once a month)
            If mbImgDownloaded Then
                Try
                    missingIconGUIDs = ""
                    If dsSong.Tables("SongLinks").Rows.Count > 0 Then
                        missingIconGUIDs = downloadIcons(dsSong.Tables("SongLinks"))
                    End If
                Catch ex As Exception

                End Try
                'Add/Replace Song
                Try
                    If dsSong.Tables("Song").Rows.Count > 0 Then
                        Dim drvSong As DataRow = dsSong.Tables("Song").Rows(0)
                        ' InsertSong reports its outcome through the return value; on failure
                        ' errmessage holds the reason, which is placed before the title in the
                        ' report.
                        If InsertSong(drvSong, dsSong, gUserID) Then
                            If mbEdit Then
                                strRTBmessage = getLangMessage("Song updated: ") & drvSong.Item("DefaultTitle")
                            Else
                                strRTBmessage = getLangMessage("Song added: ") & drvSong.Item("DefaultTitle")
                            End If
                            mbSongUpdated = True
                            lastUpdateSong = drvSong.Item("DefaultTitle")

                        Else
                            strRTBmessage = errmessage & ": " & drvSong.Item("DefaultTitle")
                        End If
                    Else
                        strRTBmessage = getLangMessage("Could not download ") & strSongTitle
                    End If
                Catch ex As Exception
                    strRTBmessage = getLangWebMsg("Error encountered - check your internet connection")
                End Try
                ' Every outcome of the write, success or failure, is added to the report.
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
            End If
        Else
            strRTBmessage = strError
            AddtoMessage()
            BackgroundWorker1.ReportProgress(intPerc)

        End If
    End Sub
    ''' <summary>
    ''' Appends the current status line to the report, putting a new line between entries and none
    ''' before the first.
    ''' </summary>
    Private Sub AddtoMessage()
        If strMessage = "" Then
            strMessage = strRTBmessage
        Else
            strMessage &= vbNewLine & strRTBmessage
        End If
    End Sub
    Private Function InsertSong(ByVal dr As DataRow, ByVal ds As DataSet, ByVal intUserID As Integer) As Boolean
        Dim intret As Integer
        Dim intSongID As Integer = 0
        mbSuccess = False
        Using dbcon As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
            Try
                dbcon.Open()
                Dim Command As VistaDB.Provider.VistaDBCommand
                Command = dbcon.CreateCommand
                Dim trn As VistaDB.Provider.VistaDBTransaction = dbcon.BeginTransaction
                Try
                    If mbEdit Then
                        With Command
                            .CommandText = "UpdateSong"
                            .CommandType = CommandType.StoredProcedure
                            .Transaction = trn
                            With .Parameters
                                .Clear()
                                ' @SongID is added before addAllparams, so the update procedure
                                ' gets the key plus the shared parameter set. setparams then fills
                                ' values by name, so addAllparams must have created every
                                ' parameter that setparams sets.
                                .Add("@SongID", VistaDB.VistaDBType.Int)
                                mbSuccess = dbConnections.addAllparams(Command)
                            End With
                            If mbSuccess Then
                                .Parameters("@SongID").Value = dupSongID
                                setparams(Command, dr)
                                Try
                                    intret = .ExecuteNonQuery
                                Catch ex As Exception
                                    intret = 0
                                End Try
                                ' If UpdateSong throws or changes no rows, the command text from
                                ' setUpdateSongSP is run on the same connection and the update is
                                ' tried once more; an exception on the retry is caught below and
                                ' rolls back.
                                If intret = 0 Then
                                    'set up update song procedure and run again
                                    Dim cmd1 As New VistaDB.Provider.VistaDBCommand(dbConnections.setUpdateSongSP, dbcon)
                                    cmd1.ExecuteNonQuery()
                                    intret = .ExecuteNonQuery
                                End If
                            Else
                                gMsgResult = ShowMessageBox(dbConnections.ErrorMessage, getLangMessage("Error"), "OK", "")
                            End If
                        End With

                    Else
                        With Command
                            .CommandText = "AddSong"
                            .CommandType = CommandType.StoredProcedure
                            .Transaction = trn
                            With .Parameters
                                .Clear()
                                mbSuccess = dbConnections.addAllparams(Command)
                                ' AddSong also takes the row's CreateDate and returns the new
                                ' song's ID in @Identity; unlike the update, it is not run until
                                ' after the cancellation check below.
                                .Add("@CreateDate", VistaDB.VistaDBType.Date)
                                .Item("@CreateDate").Value = dr("CreateDate")
                                .Add("@Identity", VistaDB.VistaDBType.Int)

                                If mbSuccess Then
                                    .Item("@Identity").Direction = ParameterDirection.Output
                                    setparams(Command, dr)
                                Else
                                    gMsgResult = ShowMessageBox(dbConnections.ErrorMessage, getLangMessage("Error"), "OK", "")
                                End If
                            End With
                        End With
                    End If

                    ' A cancel requested while the parameters were being prepared clears
                    ' mbSuccess, so an add is never run and the transaction rolls back.
                    checkCancellation()
                    If mbSuccess = True Then
                        If mbEdit = False Then intret = Command.ExecuteNonQuery
                        ' Exactly one affected row counts as success for the main statement. After
                        ' this block intret holds the count from the last command run: the
                        ' insert's, or for an update the total rows removed by the delete batch.
                        ' The child-table steps below run only when that count is at least 1.
                        If intret = 1 Then
                            If mbEdit Then
                                intSongID = dupSongID
                                errmessage = "Updated song"
                                Dim delCmd As New VistaDB.Provider.VistaDBCommand
                                With delCmd
                                    .Connection = dbcon
                                    .CommandType = CommandType.Text
                                    .Transaction = trn
                                    ' Removes the song's authors, Bible references, topics,
                                    ' images, chord annotations, songbook entries, links, chord
                                    ' lines and titles so the helpers below can insert fresh ones.
                                    ' dupSongID is an Integer, so the concatenated text contains
                                    ' only its digits.
                                    .CommandText = "Delete from AuthorLink where SongID = " & dupSongID & "; " &
                                   "Delete from BibleLink where SongID = " & dupSongID & "; " &
                                   "Delete from TopicLink where SongID = " & dupSongID & "; " &
                                   "Delete from SongImages where SongID = " & dupSongID & "; " &
                                   "Delete from SongChordAnnots where SongID = " & dupSongID & "; " &
                                   "Delete from SongBook where SongID = " & dupSongID & "; " &
                                   "Delete from SongLinks where songID = " & dupSongID & "; " &
                                   "Delete from SongChordLines where songID = " & dupSongID & "; " &
                                   "Delete from SongTitles where SongID = " & dupSongID & ";"
                                    intret = .ExecuteNonQuery
                                End With
                            Else
                                ' The new local ID comes from the output parameter that AddSong
                                ' sets.
                                intSongID = Command.Parameters("@Identity").Value
                                errmessage = "Inserted song"
                            End If
                        End If
                        If intret >= 1 Then
                            'insert titles
                            errmessage = VistaDBConn.UpdateTitles(Command, intSongID, ds)
                            If errmessage <> "" Then
                                mbSuccess = False
                            Else
                                checkCancellation()
                            End If
                            'insert Images
                            If mbSuccess Then
                                errmessage = VistaDBConn.UpdateImages(Command, intSongID, ds, curMusicKey, Command)
                                If errmessage <> "" Then
                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If
                            End If

                            'insert Topics
                            If mbSuccess Then
                                errmessage = VistaDBConn.UpdateTopics(Command, intSongID, ds)
                                If errmessage <> "" Then
                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If
                            End If

                            'insert Authors
                            If mbSuccess Then
                                errmessage = VistaDBConn.UpdateAuthors(Command, intSongID, ds)
                                If errmessage <> "" Then
                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If
                            End If

                            'insert BibleRefs
                            If mbSuccess Then
                                errmessage = VistaDBConn.UpdateBible(Command, intSongID, ds)
                                If errmessage <> "" Then
                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If
                            End If

                            'Add Links from chords to media
                            If mbSuccess Then
                                ' missingIconGUIDs is the list downloadIcons returned for this
                                ' song.
                                errmessage = VistaDBConn.UpdateSongLinks(Command, intSongID, ds, missingIconGUIDs)
                                If errmessage <> "" Then
                                    mbSuccess = False
                                Else
                                    checkCancellation()
                                End If
                            End If
                        End If
                    Else
                        mbSuccess = False
                        errmessage = "Cannot set parameters"
                    End If

                    ' All or nothing: a failed or cancelled step rolls back both the song row and
                    ' its child rows, leaving the local song as it was.
                    If mbSuccess Then
                        trn.Commit()
                    Else
                        trn.Rollback()
                    End If
                Catch ex As Exception
                    mbSuccess = False
                    errmessage = "Song Failed - " & ex.Message
                    trn.Rollback()
                End Try
            Catch ex As Exception
                mbSuccess = False
                errmessage = "Song Failed - " & ex.Message
            End Try
            dbcon.Close()
        End Using

        Return mbSuccess

    End Function
    ''' <summary>
    ''' Runs between write steps on the worker thread. A pending cancel clears mbSuccess, so
    ''' InsertSong skips the remaining steps and rolls back; it also reports a stopped message.
    ''' </summary>
    Private Sub checkCancellation()
        If BackgroundWorker1.CancellationPending Then
            errmessage = getLangMessage("Download stopped")
            BackgroundWorker1.ReportProgress(intPerc)
            mbSuccess = False
        End If
        Return
    End Sub
    ''' <summary>
    ''' Returns the local SongID whose songGUID matches, or 0 if there is none; when several rows
    ''' share the GUID, the first one returned wins. Query errors are swallowed and also give 0, so
    ''' the song is then treated as new. The result is kept in dupSongID as well.
    ''' </summary>
    Private Function DuplicateSong(ByVal strGUID As String) As Integer
        dupSongID = 0
        Using dbcon As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
            dbcon.Open()
            Try
                Dim dbComm As New VistaDB.Provider.VistaDBDataAdapter("Select songID from Songs where songGUID = @songGUID", dbcon)
                dbComm.SelectCommand.Parameters.AddWithValue("@songGUID", strGUID)
                Dim ds As New DataSet
                dbComm.Fill(ds)
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim drSong As DataRow = ds.Tables(0).Rows(0)
                    dupSongID = drSong.Item("SongID")
                End If
                dbComm.Dispose()
            Catch ex As Exception

            End Try
            dbcon.Close()
        End Using
        Return dupSongID
    End Function
    ''' <summary>
    ''' Fetches one file from the service by its relative path and saves it under picFolder, keeping
    ''' subfolders. Returns True after saving, or when the file already exists (it is not replaced).
    ''' Returns False for a path outside picFolder, a file the server lacks, or any exception, each
    ''' with a report entry.
    ''' </summary>
    Private Function DownloadFile(ByVal strPath As String) As Boolean
        'Download the specified file from the website
        Try
            If Not isInPicFolder(strPath) Then
                strRTBmessage = "Invalid file path: " & strPath
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Return False
            End If
            Dim bytes() As Byte
            ' The service expects the relative path with a leading backslash.
            bytes = PMService.DownloadPubFile("\" & strPath, gUserID, "YOUR_SERVICE_KEY")

            If bytes Is Nothing Then
                strRTBmessage = "Could not find " & strPath & " on server"
                AddtoMessage()
                BackgroundWorker1.ReportProgress(intPerc)
                Return False
            End If
            'Add the image to the picFolder

            'Found that some names have other songs included e.g. \Music Files\
            Dim ShortFileName As String = System.IO.Path.GetFileName(strPath)

            ' If the path has a folder part, that folder is created first. For example, for
            ' Annotations\a.png the file name is a.png, and Mid keeps the first 17 - 5 = 12
            ' characters, Annotations\.
            If ShortFileName <> strPath Then
                If Not My.Computer.FileSystem.DirectoryExists(picFolder & "\" & Mid(strPath, 1, strPath.Length - ShortFileName.Length)) Then
                    'Make a new folder
                    My.Computer.FileSystem.CreateDirectory(picFolder & "\" & Mid(strPath, 1, strPath.Length - ShortFileName.Length))
                End If
            End If
            ' An existing file is kept; the duplicate notice is shown as progress but not added to
            ' the report.
            If My.Computer.FileSystem.FileExists(picFolder & "\" & strPath) = False Then
                Using fs As New System.IO.FileStream(picFolder & "\" & strPath, IO.FileMode.Create)
                    Dim sr As New System.IO.MemoryStream(bytes)
                    sr.WriteTo(fs)
                    sr.Close()
                    fs.Close()
                    fs.Dispose()
                End Using
                Return True
            Else
                strRTBmessage = strPath & getLangMessage(" - duplicate image not replaced")
                BackgroundWorker1.ReportProgress(intPerc)
                Return True
            End If

        Catch ex As Exception
            strRTBmessage = getLangWebMsg("Error encountered - check your internet connection")
            AddtoMessage()
            BackgroundWorker1.ReportProgress(intPerc)
            mbImgDownloaded = False
            Application.DoEvents()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Resolves picFolder plus the relative path to a full path and accepts it only if it lies
    ''' strictly inside picFolder. The trailing separator on the root means a sibling folder whose
    ''' name merely starts with the same text is not accepted. The length check rejects the folder
    ''' itself, as from an empty path, and a path such as ..\x.png resolves outside the root and is
    ''' refused.
    ''' </summary>
    Private Function isInPicFolder(ByVal strPath As String) As Boolean
        Dim root As String = System.IO.Path.GetFullPath(picFolder & "\")
        If Not root.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then root &= System.IO.Path.DirectorySeparatorChar
        Dim target As String = System.IO.Path.GetFullPath(picFolder & "\" & strPath)
        Return target.StartsWith(root, StringComparison.OrdinalIgnoreCase) AndAlso target.Length > root.Length
    End Function
    ''' <summary>
    ''' Checks each SongLinks row's iconGUID against the local LinkIcons table, requests all missing
    ''' icons from the service in one call, and inserts each returned icon through LinkIcon. Returns
    ''' a comma-separated list of the GUIDs whose insert returned False or threw, or every missing
    ''' GUID when the service sent back no rows; the list is empty when no icon was missing.
    ''' </summary>
    Private Function downloadIcons(ByVal dt As DataTable) As String
        Dim iconGUID As String = ""
        Dim missingGUIDs As String = ""
        Dim successGUIDs As String = ""
        Using dbcon As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
            Try
                dbcon.Open()
                Dim icomm As VistaDB.Provider.VistaDBCommand = dbcon.CreateCommand
                With icomm
                    .CommandType = CommandType.Text
                    missingIconGUIDs = ""
                    For Each dr As DataRow In dt.Rows
                        iconGUID = dr.Item("iconGUID")
                        .CommandText = "Select count(iconID) from LinkIcons where iconGUID = @iconGUID"
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@iconGUID", iconGUID)
                        ' A GUID that appears in several rows is added once per row, because every
                        ' lookup sees the same local count.
                        If CInt(.ExecuteScalar.ToString) = 0 Then
                            If missingGUIDs = "" Then
                                missingGUIDs = iconGUID
                            Else
                                missingGUIDs &= "," & iconGUID
                            End If
                        End If
                    Next

                    If missingGUIDs <> "" Then
                        Try
                            ' Commas are replaced by ',' so, for example, a,b becomes a','b in the
                            ' request sent to the service.
                            Dim dsIcons As DataSet = PMService.DownloadPubIcons(Replace(missingGUIDs, ",", "','"), "YOUR_SERVICE_KEY")
                            If dsIcons.Tables("LinkIcons").Rows.Count > 0 Then
                                For Each drIcon As DataRow In dsIcons.Tables("LinkIcons").Rows
                                    Try
                                        Dim li As New LinkIcon
                                        li.iconID = 0
                                        ' The returned columns are read by position: 0 image
                                        ' bytes, 1 GUID, 2 default name, 3 default URL, 4 assign
                                        ' flag.
                                        li.ImageBytes = drIcon(0)
                                        li.iconGUID = drIcon(1)
                                        li.canAssignIcon = drIcon(4)
                                        li.DefaultName = drIcon(2)
                                        li.DefaultURL = drIcon(3)

                                        If Not li.spLinkIconUpdated("insert") Then
                                            If successGUIDs = "" Then
                                                successGUIDs = drIcon(1)
                                            Else
                                                successGUIDs &= "," & drIcon(1)
                                            End If
                                        End If
                                    Catch ex As Exception
                                        If successGUIDs = "" Then
                                            successGUIDs = drIcon(1)
                                        Else
                                            successGUIDs &= "," & drIcon(1)
                                        End If
                                    End Try
                                Next
                            Else
                                successGUIDs = missingGUIDs
                            End If
                        Catch ex As Exception
                            'nothing to download 
                        End Try
                    End If
                End With
            Catch ex As Exception

            End Try
            dbcon.Close()
        End Using
        Return successGUIDs
    End Function
    ''' <summary>
    ''' Copies the downloaded song row into the named parameters created by addAllparams. Nullable
    ''' columns get defaults: tempo 120, measure 4, empty text for author, topics, Bible reference
    ''' and CCLI number, and the user's language. Ends with mbSuccess True, or False with the
    ''' exception message in errmessage.
    ''' </summary>
    Private Sub setparams(ByVal commd As VistaDB.Provider.VistaDBCommand, dr As DataRow)
        Try
            With commd
                ' The plain text of the song file is used for the default display choice, and as
                ' the chord sheet when the row has none.
                Dim strOprn As String = ConvertRtfToText(dr("SongFile"))
                .Parameters("@Melody").Value = dr("Melody")
                .Parameters("@SongKey").Value = dr("SongKey")
                .Parameters("@Minor").Value = CBool(dr("Minor"))
                .Parameters("@UseImage").Value = CBool(dr("UseImage"))
                .Parameters("@SongFile").Value = ConverttoRtf(dr("SongFile"))
                .Parameters("@AudioPath").Value = dr("AudioPath")
                .Parameters("@Notes").Value = dr("Notes")
                .Parameters("@FSize").Value = dr("FSize")
                .Parameters("@ImgToPage").Value = dr("ImgToPage")
                .Parameters("@DefaultTitle").Value = dr("DefaultTitle")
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
                If dr.IsNull("LyricsFile") Then
                    .Parameters("@LyricsFile").Value = ""
                Else
                    .Parameters("@LyricsFile").Value = ConverttoRtf(dr("LyricsFile"))
                End If

                .Parameters("@keyFlat").Value = CBool(dr("keyFlat"))
                .Parameters("@SongType").Value = dr("SongType")
                ' Default display: mode 0 with non-blank song text gives 0, mode 1 with music
                ' pages gives 1, and anything else keeps the row's value. Mode 1 is applied again
                ' after the page counts are unpacked below.
                If CurrentUser.DisplayMode = 0 And Trim(strOprn) <> "" Then
                    .Parameters("@DefaultDisplay").Value = 0
                ElseIf CurrentUser.DisplayMode = 1 And CInt(dr("ppsMusic")) > 0 Then
                    .Parameters("@DefaultDisplay").Value = 1
                Else
                    .Parameters("@DefaultDisplay").Value = dr("DefaultDisplay")
                End If
                .Parameters("@CapoKey").Value = dr("CapoKey")
                .Parameters("@DisplayCapo").Value = CBool(dr("DisplayCapo"))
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
                .Parameters("@SBSong").Value = 1
                .Parameters("@songGUID").Value = dr("songGUID")
                .Parameters("@publisherID").Value = dr("publisherID")
                .Parameters("@PMBoxID").Value = thisSongID
                .Parameters("@MaintDate").Value = dr("MaintDate")
                If dr.IsNull("ChordSheet") Then
                    .Parameters("@ChordSheet").Value = strOprn
                Else
                    .Parameters("@ChordSheet").Value = dr("ChordSheet")
                End If

                If dr.IsNull("LyricsText") Then
                    .Parameters("@LyricsText").Value = ConvertRtfToText(dr("LyricsFile"))
                Else
                    .Parameters("@LyricsText").Value = dr("LyricsText")
                End If
                If dr.IsNull("CCLINumber") Then
                    .Parameters("@CCLINumber").Value = ""
                Else
                    .Parameters("@CCLINumber").Value = dr("CCLINumber")
                End If
                If dr.IsNull("Language") Then
                    .Parameters("@Language").Value = CurrentUser.EuroInd
                Else
                    .Parameters("@Language").Value = dr("Language")
                End If
                .Parameters("@DisplayHorizontal").Value = CBool(dr("DisplayHorizontal"))


                'Songroups
                '08/08/2015: modify to handle ppsMusic for all cases
                Dim ppsChords As Integer = dr("ppsChords")
                Dim ppsMusic As Integer = dr("ppsMusic")
                Dim ppsBoth As Integer = dr("ppsBoth")
                ' When all three page counts are zero, they are unpacked from ImgToPage. The
                ' ten-thousands hold ppsBoth, with an optional extra 100000, the hundreds hold
                ' ppsChords and the rest ppsMusic. For example, 20305 and 120305 both give 2, 3,
                ' 5; 250 gives 0, 2, 50; and 7 gives 0, 1, 7, since zero chords becomes 1.
                If ppsChords = 0 And ppsMusic = 0 And ppsBoth = 0 Then 'need to use the ImgTopage
                    Dim intimgtopage As Integer = CInt(dr("ImgToPage"))
                    If intimgtopage > 10000 Then
                        If intimgtopage >= 100000 Then ppsBoth = (intimgtopage \ 10000) - 10 : intimgtopage -= 10000 * ppsBoth + 100000
                        If intimgtopage > 10000 Then ppsBoth = intimgtopage \ 10000 : intimgtopage -= 10000 * ppsBoth
                    Else
                        ppsBoth = 0
                    End If
                    If intimgtopage > 100 Then ppsChords = intimgtopage \ 100 : intimgtopage -= 100 * ppsChords
                    If ppsChords = 0 Then ppsChords = 1
                    ppsMusic = intimgtopage
                End If
                .Parameters("@ppsBoth").Value = ppsBoth
                .Parameters("@ppsChords").Value = ppsChords
                .Parameters("@ppsMusic").Value = ppsMusic
                If CurrentUser.DisplayMode = 1 And ppsMusic > 0 Then .Parameters("@DefaultDisplay").Value = 1
                ' musicKey falls back to SongKey; the chosen key is kept in curMusicKey for the
                ' image update in InsertSong.
                If dr.IsNull("musicKey") Then
                    curMusicKey = dr("SongKey")
                Else
                    curMusicKey = dr("musicKey")
                End If
                .Parameters("@musicKey").Value = curMusicKey
                ' songnumber, disableprint and disableupload may be absent from the downloaded
                ' row; missing or null values default to empty text or 0.
                If VistaDBConn.columnexists("songnumber", dr) Then
                    .Parameters("@songnumber").Value = dr("songnumber")
                Else
                    .Parameters("@songnumber").Value = ""
                End If
                If VistaDBConn.columnexists("disableprint", dr) Then
                    If dr.IsNull("disableprint") Then
                        .Parameters("@disableprint").Value = 0
                    Else
                        .Parameters("@disableprint").Value = CBool(dr("disableprint"))
                    End If
                Else
                    .Parameters("@disableprint").Value = 0
                End If
                If VistaDBConn.columnexists("disableupload", dr) Then
                    If dr.IsNull("disableupload") Then
                        .Parameters("@disableupload").Value = 0
                    Else
                        .Parameters("@disableupload").Value = CBool(dr("disableupload"))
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
#End Region

End Class
