' Lets a logged-in user compare the songs and playlists in the local VistaDB database with those
' held by the PMService web service, and upload selected local songs or playlists to it. After
' login, loggedIn fills the remote song grid and then the remote playlist grid, while fillLocal
' and fillLocalPL read the local tables. Each song grid gets a frozen Status image column, and the
' Tag of that image ("local", "sync", "newer" or "older") is what the toolbar filters in
' checkBoxImg and checkPCimg test. btnUpload_Click stores the selected rows in mgr, the current
' row in drv and the operation name in strThreadOp before starting BackgroundWorker1.
' UploadPlaylist reads drv and reports each outcome through strRTBmessage. Form-level flags such
' as mbUpdating, mbConnectionError and the storage globals decide whether the form may close,
' whether playlists load, and whether uploads are allowed.
Imports WMPLib

Imports Syncfusion.WinForms.DataGrid
Imports Syncfusion.WinForms.DataGrid.Enums
Imports Syncfusion.WinForms.DataGridConverter
Imports Syncfusion.UI.Xaml.Grid
Imports Syncfusion.XlsIO
Imports Syncfusion.Office
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Deployment.Application
Imports Newtonsoft.Json
Imports WebEye.Controls.WinForms
Imports System.Deployment
Imports System.Deployment.Application.ApplicationDeployment
Imports System.Drawing.Imaging
Imports WebEye.Controls

Partial Public Class PMboxIntegration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drops the four grids' data bindings, then asks the main window to refresh its songs. It
    ''' passes lastUpdateSong when that is non-empty, passes an empty string only when gRefreshPLs
    ''' is set, and skips the refresh when neither holds.
    ''' </summary>
    Private Sub PMboxIntegration_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        dgvLocal.DataSource = Nothing
        dgvLocalPL.DataSource = Nothing
        dgvPMBox.DataSource = Nothing
        dgvBoxPL.DataSource = Nothing

        If lastUpdateSong <> "" Then
            MDIMain.RefreshSongs(lastUpdateSong)
        ElseIf gRefreshPLs Then
            MDIMain.RefreshSongs("")
        End If
    End Sub
    Private Sub PMboxIntegration_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user is cancelled while mbUpdating is True; closes with any
        ' other CloseReason still go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            If mbUpdating = True Then
                e.Cancel = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets both status filters to 0 and draws the storage bar as empty, with the used part zero
    ''' wide and the remaining part the full panel width. The web controls stay disabled until
    ''' loggedIn enables them.
    ''' </summary>
    Private Sub PMboxIntegration_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        intBoxFilter = 0
        intPCFilter = 0
        lblUsed.Width = 0
        lblRemain.Width = flpProgess.Width
        Me.Text = "My VeldaRa Box"

        enableWebctls(False)

        btnLog.Visible = True

        ' The hidden print control is made 5000 by 2000 with word wrap off, so long lines are kept
        ' whole rather than wrapped.
        rtbHidden = New RichTextBoxPrintCtrl
        With rtbHidden
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Shows LoginForm1 modally with this form as owner. Only an OK result goes on to loggedIn; any
    ''' other result, including closing the dialog, leaves the web controls disabled.
    ''' </summary>
    Private Sub Login()
        Dim f As New LoginForm1
        f.Owner = Me
        f.ShowDialog()
        If f.DialogResult = Windows.Forms.DialogResult.OK Then
            Application.DoEvents()
            loggedIn()
        Else
            enableWebctls(False)
        End If
    End Sub
    Public Sub loggedIn()
        lblStorage.Text = ""

        enableWebctls(True)
        lblUsername.Text = gUserName
        llSubscribe.Text = gUserType & " account"

        ' Registered accounts get no storage bar and zero storage figures, and their Upload button
        ' is enabled only when tcBox is on its second tab (index 1).
        If gUserType = "Registered" Then
            flpProgess.Visible = False
            lblStorage.Visible = False
            If tcBox.SelectedIndex = 1 Then
                btnUpload.Enabled = True
            Else
                btnUpload.Enabled = False
            End If
            gAllowedStorage = 0
            gActualStorage = 0
        Else
            lblUsed.Text = ""
        End If
        Me.Text = "My VeldaRa Box - " & gUserName

        pnlProgess.Visible = True
        lblOperation.Text = getLangMessage("Loading song list from VeldaRa Box ...")
        btnCancel.Visible = False
        pbProcess.Visible = False
        Application.DoEvents()

        ' The flag is cleared first because fillBox sets it on failure, and then fillBoxPL is
        ' skipped rather than calling a service that has just failed.
        mbConnectionError = False
        fillBox()
        If mbConnectionError = False Then
            fillBoxPL()
        End If
        Me.Cursor = Cursors.Default

        pnlProgess.Visible = False

        ' A failure while reading icon GUIDs is ignored so that login still completes;
        ' getServerLinkIcons already falls back to an empty list.
        Try
            getServerLinkIcons()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Keeps the service's list of existing icon GUIDs as one string in uploadedIconGUIDs, or an
    ''' empty string if the call fails. notUploadedIconGuids is reset to empty in both cases.
    ''' </summary>
    Private Sub getServerLinkIcons()
        Try
            Dim LinkIconGUIDList As String = PMService.getExistingIconGUIDS("APP_KEY_PLACEHOLDER")
            uploadedIconGUIDs = LinkIconGUIDList

        Catch ex As Exception
            uploadedIconGUIDs = ""
        End Try

        notUploadedIconGuids = ""

    End Sub
    Public Sub fillLocal()
        Me.Cursor = Cursors.WaitCursor

        Try
            dsLocal = New DataSet
            Try
                ' Songs are read in title order. The CASE expression gives MaintDate the
                ' CreateDate value for songs never modified, so the Modified column never shows a
                ' null.
                Using conlocal As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
                    conlocal.Open()
                    Dim daLocal As VistaDB.Provider.VistaDBDataAdapter = New VistaDB.Provider.VistaDBDataAdapter("Select SongID, defaultTitle, songGUID, CreateDate, CASE WHEN MaintDate is null then CreateDate ELSE MaintDate END as MaintDate, Author, disableupload from Songs order by DefaultTitle", conlocal)
                    daLocal.Fill(dsLocal)
                    conlocal.Close()
                End Using

            Catch ex As Exception
                ' The error is passed on to the outer Catch, so a failed query still ends with a
                ' message box and the cursor reset.
                Throw
            End Try

            With dgvLocal
                ' Clearing the columns first removes the unbound Image column from any earlier
                ' fill, so each call ends with exactly one Status column.
                .Columns.Clear()
                Application.DoEvents()

                ' If the query above failed, its error is passed on to the outer Catch, which
                ' shows the message.
                .DataSource = dsLocal.Tables(0).DefaultView

                ' Passing False makes the cells hold Image values, not Icon values. The column is
                ' unbound, so its images live only in the grid and are rebuilt on every fill.
                Dim imgCol As New DataGridViewImageColumn(False)
                imgCol.Name = "Image"
                .Columns.Add(imgCol)
                .Columns("Image").DisplayIndex = 0
                .Columns("Image").HeaderText = "Status"
                .Columns("Image").Width = 48
                .Columns("Image").Frozen = True

                .Columns("SongID").Visible = False
                .Columns("songGUID").Visible = False
                .Columns("CreateDate").Visible = False
                .Columns("MaintDate").HeaderText = "Modified"
                ' Grid column names match without regard to case, so "DefaultTitle" finds the
                ' query's defaultTitle column.
                .Columns("DefaultTitle").HeaderText = "Title"
                .Columns("DefaultTitle").DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .Columns("DefaultTitle").Width = 182
                .Columns("disableupload").Visible = False

                .AllowUserToAddRows = False
                .ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                ' The 16x16 star tagged "local" is used only when the remote grid has no rows,
                ' since there is then nothing to compare against and every song counts as local
                ' only.
                Dim img As Image = My.Resources.bullet_star.GetThumbnailImage(16, 16, New Image.GetThumbnailImageAbort(AddressOf noImage), IntPtr.Zero)
                img.Tag = "local"

                visibleRows = 0

                For r As Integer = 0 To .RowCount - 1
                    ' With remote rows present, CompareGrids sets this row's status by matching
                    ' songGUID against dgvPMBox, given the remote filter value.
                    If dgvPMBox.RowCount > 0 Then
                        CompareGrids(dgvLocal, r, dgvPMBox, "songGUID", intBoxFilter)
                    Else
                        .Rows(r).Cells("Image").Value = img
                    End If

                    checkVisible(dgvLocal, r, intPCFilter)

                    Try
                        ' Rows whose disableupload flag is true are greyed. The Try means a null
                        ' flag, which cannot convert to Boolean, leaves the row uncoloured instead
                        ' of stopping the loop.
                        If .Rows(r).Cells("disableupload").Value Then
                            For c As Integer = 0 To .ColumnCount - 1
                                .Item(c, r).Style.BackColor = Color.LightGray
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' Only rows left visible by checkVisible are counted, so the total follows the
                    ' active filter. For example, 10 songs with 3 filtered out shows "No. of
                    ' songs: 7".
                    If .Rows(r).Visible Then
                        visibleRows += 1
                    End If
                Next
                totLocal.Text = getLangMessage("No. of songs: ") & visibleRows.ToString

                Application.DoEvents()
                dgvLocal.ClearSelection()

            End With

        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Re-applies status images and filter visibility to the local grid that is already loaded,
    ''' without querying again. It uses the same steps as fillLocal's loop but does not grey rows.
    ''' Because the whole loop sits in one Try, an exception ends the pass early and the label shows
    ''' the count reached so far.
    ''' </summary>
    Private Sub getLocalimg()
        Try
            Dim img As Image = My.Resources.bullet_star.GetThumbnailImage(16, 16, New Image.GetThumbnailImageAbort(AddressOf noImage), IntPtr.Zero)
            img.Tag = "local"
            visibleRows = 0
            With dgvLocal
                For r As Integer = 0 To .RowCount - 1
                    If dgvPMBox.RowCount > 0 Then
                        CompareGrids(dgvLocal, r, dgvPMBox, "songGUID", intBoxFilter)
                    Else
                        .Rows(r).Cells("Image").Value = img
                    End If
                    checkVisible(dgvLocal, r, intPCFilter)
                    If .Rows(r).Visible Then
                        visibleRows += 1
                    End If
                Next
            End With
        Catch ex As Exception
        End Try
        totLocal.Text = getLangMessage("No. of songs: ") & visibleRows.ToString
    End Sub
    ''' <summary>
    ''' Does the same re-pass for the remote grid, comparing against dgvLocal and tinting rows with
    ''' pubsong = 1 light blue on each pass.
    ''' </summary>
    Private Sub getBoximg()
        Try
            Dim img As Image = My.Resources.bullet_star.GetThumbnailImage(16, 16, New Image.GetThumbnailImageAbort(AddressOf noImage), IntPtr.Zero)
            img.Tag = "local"
            visibleRows = 0
            With dgvPMBox
                For r As Integer = 0 To .RowCount - 1
                    If .Rows(r).Cells("pubsong").Value = 1 Then
                        For c As Integer = 0 To .ColumnCount - 1
                            .Item(c, r).Style.BackColor = Color.FromArgb(255, 212, 242, 255)
                        Next
                    End If
                    If dgvLocal.RowCount > 0 Then
                        CompareGrids(dgvPMBox, r, dgvLocal, "songGUID", intPCFilter)
                    Else
                        .Rows(r).Cells("Image").Value = img
                    End If
                    checkVisible(dgvPMBox, r, intBoxFilter)
                    If .Rows(r).Visible Then
                        visibleRows += 1
                    End If
                Next
            End With
        Catch ex As Exception
        End Try
        totPMBox.Text = getLangMessage("No. of songs: ") & visibleRows.ToString

    End Sub
    ''' <summary>
    ''' Shows or hides remote row i by the Tag of its status image. Select Case True takes the first
    ''' checked button in the order only, sync, newer, older, so when several are checked only the
    ''' earliest counts, and with none checked the row is shown. For example, with tsbBoxSync
    ''' checked a row tagged "newer" is hidden.
    ''' </summary>
    Private Sub checkBoxImg(ByVal i As Integer)
        Try
            Dim g As DataGridView = dgvPMBox
            Select Case True
                Case tsbBoxOnly.CheckState = CheckState.Checked
                    ' A cell with no image makes .Tag throw; the Catch then leaves the row's
                    ' visibility as it was.
                    If CType(g.Rows(i).Cells("Image").Value, Image).Tag = "local" Then
                        g.Rows(i).Visible = True
                    Else
                        g.Rows(i).Visible = False
                    End If
                Case tsbBoxSync.CheckState = CheckState.Checked
                    If CType(g.Rows(i).Cells("Image").Value, Image).Tag = "sync" Then
                        g.Rows(i).Visible = True
                    Else
                        g.Rows(i).Visible = False
                    End If
                Case tsbBoxNewer.CheckState = CheckState.Checked
                    If CType(g.Rows(i).Cells("Image").Value, Image).Tag = "newer" Then
                        g.Rows(i).Visible = True
                    Else
                        g.Rows(i).Visible = False
                    End If
                Case tsbBoxOlder.CheckState = CheckState.Checked
                    If CType(g.Rows(i).Cells("Image").Value, Image).Tag = "older" Then
                        g.Rows(i).Visible = True
                    Else
                        g.Rows(i).Visible = False
                    End If
                Case Else
                    g.Rows(i).Visible = True
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same rules as checkBoxImg to local row i, using the tsbPC buttons.
    ''' </summary>
    Private Sub checkPCimg(ByVal i As Integer)
        Try
            Dim g As DataGridView = dgvLocal
            Select Case True
                Case tsbPCOnly.CheckState = CheckState.Checked
                    If CType(g.Rows(i).Cells("Image").Value, Image).Tag = "local" Then
                        g.Rows(i).Visible = True
                    Else
                        g.Rows(i).Visible = False
                    End If
                Case tsbPCSync.CheckState = CheckState.Checked
                    If CType(g.Rows(i).Cells("Image").Value, Image).Tag = "sync" Then
                        g.Rows(i).Visible = True
                    Else
                        g.Rows(i).Visible = False
                    End If
                Case tsbPCNewer.CheckState = CheckState.Checked
                    If CType(g.Rows(i).Cells("Image").Value, Image).Tag = "newer" Then
                        g.Rows(i).Visible = True
                    Else
                        g.Rows(i).Visible = False
                    End If
                Case tsbPCOlder.CheckState = CheckState.Checked
                    If CType(g.Rows(i).Cells("Image").Value, Image).Tag = "older" Then
                        g.Rows(i).Visible = True
                    Else
                        g.Rows(i).Visible = False
                    End If
                Case Else
                    g.Rows(i).Visible = True
            End Select


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' GetThumbnailImage requires this abort callback; returning False means the thumbnail is never
    ''' aborted.
    ''' </summary>
    Private Function noImage() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Runs on BackgroundWorker1 for the one playlist row held in drv. Cancellation is checked
    ''' before anything is read and again after the local read, and each outcome is stored in
    ''' strRTBmessage before ReportProgress or AddtoMessage is called.
    ''' </summary>
    Private Sub UploadPlaylist()
        Dim strMessage As String = ""
        Dim playlistname As String = ""
        strRTBmessage = ""

        ' If cancelled before any work, it logs the message, calls GoBackgroundWorker(False) and
        ' returns.
        If BackgroundWorker1.CancellationPending Then
            strRTBmessage = "Upload cancelled"
            AddtoMessage()
            GoBackgroundWorker(False)
            Exit Sub
        End If
        'Playlist ID for uploading
        thisPLID = drv.Cells(0).Value
        ' The cells of drv follow fillLocalPL's column order: 0 is PLID and 1 is PLName.
        playlistname = drv.Cells(1).Value
        ' strMessage is local and stays empty, so only a PLID above zero lets the upload go ahead;
        ' otherwise the empty message is reported.
        If strMessage = "" And thisPLID > 0 Then
            strRTBmessage = "Uploading " & playlistname
            BackgroundWorker1.ReportProgress(intPerc)

            Dim dsPL As New DataSet
            Try
                'Read Playlist Detail

                Using conlocal As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
                    conlocal.Open()
                    Dim daLocalPL As New VistaDB.Provider.VistaDBDataAdapter()
                    Dim vcPL As New VistaDB.Provider.VistaDBCommand
                    vcPL.Connection = conlocal
                    vcPL.CommandType = CommandType.Text
                    vcPL.CommandText = "Select * from Playlists where PLid = @PLID"
                    vcPL.Parameters.AddWithValue("@PLID", thisPLID)
                    daLocalPL.SelectCommand = vcPL

                    daLocalPL.Fill(dsPL, "Playlist")
                    ' The same command is reused, and its @PLID parameter stays attached, so the
                    ' second query filters on the same playlist. Details are joined to Songs so
                    ' that each entry carries SongGuid instead of the local SongID, and a null
                    ' CapoKey falls back to the song's own CapoKey.
                    vcPL.CommandText = "Select PlaylistDetails.PLID, Songs.SongGuid, PlaylistDetails.SongKey, PlaylistDetails.UseImage, PlaylistDetails.Notes, PlaylistDetails.ImgToPage, PlaylistDetails.CreateDate, PlaylistDetails.DefaultDisplay, PlaylistDetails.posn, PlaylistDetails.Title, PlaylistDetails.TransVal, CASE WHEN PlaylistDetails.CapoKey is null then Songs.CapoKey ELSE PlaylistDetails.CapoKey END as CapoKey, PlaylistDetails.DisplayCapo, PlaylistDetails.MaintDate, PlaylistDetails.keyFlat from PlaylistDetails inner join Songs on PlaylistDetails.SongID = Songs.SongID where PLID = @PLID"
                    daLocalPL.SelectCommand = vcPL
                    daLocalPL.Fill(dsPL, "PLDetails")

                    conlocal.Close()
                End Using

                ' In this second cancellation check the playlist has been read but nothing has
                ' been sent. It logs, reports and returns before the final AddtoMessage.
                If BackgroundWorker1.CancellationPending Then
                    strRTBmessage = "Upload stopped ..."
                    AddtoMessage()

                    BackgroundWorker1.ReportProgress(intPerc)
                    Exit Sub
                End If
                ' A playlist with no detail rows is not sent, and mbUploaded stays False.
                If dsPL.Tables("PLDetails").Rows.Count = 0 Then
                    mbUploaded = False
                    strRTBmessage = "Empty playlist " & playlistname & " not uploaded."

                Else

                    'Insert Playlist to Box database
                    Dim strPLret As String = PMService.InsertPlaylist(gUserID, dsPL, "APP_KEY_PLACEHOLDER", My.Computer.Name)
                    ' The service's reply text becomes the log message for this playlist.
                    strRTBmessage = strPLret.ToString
                    mbUploaded = True

                End If
                BackgroundWorker1.ReportProgress(intPerc)

            Catch ex As Exception
                ' Any exception, whether from the local read or the service call, is reported with
                ' the same connection message.
                strRTBmessage = getLangWebMsg("Error encountered - check your internet connection")
                BackgroundWorker1.ReportProgress(intPerc)
            End Try
        Else
            strRTBmessage = strMessage
            BackgroundWorker1.ReportProgress(intPerc)
        End If
        AddtoMessage()
    End Sub
    ''' <summary>
    ''' Reads the local playlists newest first. A failed query is swallowed by the inner Catch and
    ''' leaves the data set with no tables, so Tables(0) throws and the outer Catch shows that
    ''' error.
    ''' </summary>
    Private Sub fillLocalPL()
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim dsPLlocal As New DataSet
            Try
                Using conlocal As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
                    conlocal.Open()
                    Dim daPlaylists As VistaDB.Provider.VistaDBDataAdapter = New VistaDB.Provider.VistaDBDataAdapter("Select PLID, PLName, CreateDate, CASE WHEN MaintDate is null then CreateDate ELSE MaintDate END as MaintDate from Playlists order by CreateDate Desc", conlocal)
                    daPlaylists.Fill(dsPLlocal)
                    conlocal.Close()
                End Using
            Catch ex As Exception
            End Try

            With dgvLocalPL
                .DataSource = dsPLlocal.Tables(0)

                .Columns(0).Visible = False
                .Columns("PLName").HeaderText = getLangBox("Name")
                .Columns("CreateDate").HeaderText = getLangBox("Create Date")
                .Columns("MaintDate").HeaderText = getLangBox("Modified")
                .Columns("PLID").Visible = False
                .Columns("PLName").Width = 182
                .AllowUserToAddRows = False
                .ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                totLocalPL.Text = getLangBox("No. of Playlists: ") & .Rows.Count.ToString

                Application.DoEvents()

                dgvLocalPL.ClearSelection()

            End With
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Binds the first table returned by MyPlaylists. Any failure shows the connection message but,
    ''' unlike fillBox, does not set mbConnectionError.
    ''' </summary>
    Private Sub fillBoxPL()
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim dsBoxPL As DataSet = PMService.MyPlaylists(gUserID, "APP_KEY_PLACEHOLDER")
            With dgvBoxPL
                .DataSource = dsBoxPL.Tables(0)

                .Columns(0).Visible = False
                .Columns("userid").Visible = False
                .Columns("PLName").HeaderText = getLangBox("Name")
                .Columns("CreateDate").HeaderText = getLangBox("Create Date")
                .Columns("MaintDate").HeaderText = getLangBox("Modified")
                .Columns("UploadDate").HeaderText = "Upload Date"
                .Columns("DeviceName").HeaderText = "Device Name"
                .Columns("PLID").Visible = False
                .Columns("PLName").Width = 182
                .AllowUserToAddRows = False
                .ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                totBoxPL.Text = getLangBox("No. of Playlists: ") & .Rows.Count.ToString

                Application.DoEvents()
                dgvBoxPL.ClearSelection()

            End With
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(getLangWebMsg("Error encountered - check your internet connection"))
        End Try
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub fillBox()
        Me.Cursor = Cursors.WaitCursor
        Dim dsPMBox As DataSet
        Try
            ' Registered accounts get PublisherOnlySongs and every other account type gets
            ' PublisherSongs.
            If gUserType = "Registered" Then
                dsPMBox = PMService.PublisherOnlySongs(gUserID, "APP_KEY_PLACEHOLDER")
            Else

                dsPMBox = PMService.PublisherSongs(gUserID, "APP_KEY_PLACEHOLDER")
            End If

            With dgvPMBox
                ' Clearing the columns first keeps a refill from adding a second Image column.
                .Columns.Clear()
                .DataSource = dsPMBox.Tables(0)

                Dim imgCol As New DataGridViewImageColumn(False)
                imgCol.Name = "Image"
                .Columns.Add(imgCol)
                .Columns("Image").DisplayIndex = 0
                .Columns("Image").HeaderText = "Status"
                .Columns("Image").Width = 48
                .Columns("Image").Frozen = True

                .RowHeadersVisible = False
                .Columns("SongID").Visible = False
                .Columns("songGUID").Visible = False
                .Columns("CreateDate").Visible = False
                .Columns("MaintDate").HeaderText = getLangBox("Modified")
                .Columns("DefaultTitle").HeaderText = "Title"
                .Columns("DefaultTitle").DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .Columns("DefaultTitle").Width = 182
                .Columns("Author").Width = 182
                .Columns("SongSize").HeaderText = "Size (KB)"
                .Columns("SongSize").Width = 78
                .Columns("SongSize").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns("pubsong").Visible = False

                .AllowUserToAddRows = False
                .ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                visibleRows = 0
                For r As Integer = 0 To .RowCount - 1
                    ' Each row has its own Try, so a row that fails is skipped and the remaining
                    ' rows are still tinted, compared and counted.
                    Try
                        If dgvPMBox.Rows(r).Cells("pubsong").Value = 1 Then
                            For c As Integer = 0 To dgvPMBox.ColumnCount - 1
                                dgvPMBox.Item(c, r).Style.BackColor = Color.FromArgb(255, 212, 242, 255)
                            Next
                        End If
                        CompareGrids(dgvPMBox, r, dgvLocal, "songGUID", intPCFilter)
                        checkVisible(dgvPMBox, r, intBoxFilter)
                        If .Rows(r).Visible Then
                            visibleRows += 1
                        End If
                    Catch ex As Exception
                    End Try
                Next

                totPMBox.Text = getLangMessage("No. of songs: ") & visibleRows.ToString
                If gUserType <> "Registered" Then
                    getStorage()
                End If

                Application.DoEvents()
                dgvPMBox.ClearSelection()

                If gUserType <> "Registered" Then
                    ' Usage at or above the allowance disables Upload. For example, 100 used of
                    ' 100 allowed blocks uploads, while 99 of 100 allows them.
                    If gActualStorage >= gAllowedStorage Then
                        MessageBox.Show(getLangWebMsg("You have reached the storage capacity on your Box.") & vbCrLf & getLangWebMsg("Either delete some songs or upgrade your subscription."), getLangWebMsg("Maximum storage reached"))
                        btnUpload.Enabled = False
                    Else
                        btnUpload.Enabled = True
                    End If
                End If
            End With

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(getLangWebMsg("Error encountered - check your internet connection"))
            ' loggedIn reads this flag to skip loading the remote playlists.
            mbConnectionError = True
        End Try
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' tcLocal picks the path: tab 0 uploads songs and tab 1 uploads playlists. Both paths set
    ''' strThreadOp, keep the selected rows in mgr, set drvIndex to 0, drvCount to the selection
    ''' size and drv to the first row, then start BackgroundWorker1 with drvCount as its argument.
    ''' </summary>
    Private Sub btnUpload_Click(sender As Object, e As EventArgs) Handles btnUpload.Click
        mbUploaded = False
        mbSongUpdated = False
        strMessage = ""

        If btnLog.Visible = False Then
            btnLog.Visible = True
        End If

        Select Case tcLocal.SelectedIndex
            Case 0
                'Upload selected songs
                dgvPMBox.ClearSelection()
                ' Storage is read again and checked before the selection, so a full box shows the
                ' message even when no song is selected.
                curTotSize = 0
                getStorage()
                If gActualStorage >= gAllowedStorage Then
                    If gActualStorage >= gAllowedStorage Then
                        MessageBox.Show(getLangWebMsg("You have reached the storage capacity on your Box.") & vbCrLf & getLangWebMsg("Either delete some songs or upgrade your subscription."), getLangWebMsg("Maximum storage reached"))
                        btnUpload.Enabled = False
                        Exit Sub
                    End If
                End If

                ' Maps the overwrite choice to 0, 1 or 2; if no radio button is checked,
                ' intOverwrite keeps its previous value.
                Select Case True
                    Case rbNotOverwrite.Checked
                        intOverwrite = 0
                    Case rbOverwrite.Checked
                        intOverwrite = 1
                    Case rbAlwaysOverwrite.Checked
                        intOverwrite = 2
                End Select
                If dgvLocal.SelectedRows.Count = 0 Then
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor
                strThreadOp = "Upload"

                mgr = dgvLocal.SelectedRows

                drvIndex = 0
                drvCount = mgr.Count

                GoBackgroundWorker(True)
                lblOperation.Text = ""

                pbProcess.Value = 0
                intPerc = 0
                dblPerc = 0

                drv = mgr(drvIndex)

                ' mbCancelled is cleared just before the worker starts so that a cancel from an
                ' earlier run does not carry over.
                mbCancelled = False
                BackgroundWorker1.RunWorkerAsync(drvCount)

            Case 1

                'Upload Playlist
                dgvBoxPL.ClearSelection()
                ' The playlist path has no storage check and returns silently when no playlist is
                ' selected.
                If dgvLocalPL.SelectedRows.Count = 0 Then
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor
                strThreadOp = "UploadPL"

                mgr = dgvLocalPL.SelectedRows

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

        End Select
    End Sub
End Class
