' Logged-in session screen for syncing songs and playlists between the local library grids and the
' web "Box" grids. Storage figures come from PMService and drive a coloured usage bar. Upload,
' download and delete jobs run on BackgroundWorker1: shared fields set before the start
' (strThreadOp, drvCount, drvIndex, drv, strRTBmessage) steer the worker, and flags set during the
' job (mbUploaded, mbSongUpdated, mbCancelled, mbStorageWarning, mbLibUpdate) tell the completion
' handler what to refresh and report. Paired handlers keep the local and Box tab controls on the
' same page and allow a selection in only one grid of each pair at a time.
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports System.Net.Http
Imports stdole
Imports VistaDB.Provider
Imports System.Linq
Imports System.Collections.Generic
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports GdPicture
Imports WMPLib
Imports System.Drawing.Imaging
Imports System.ServiceModel
Imports Syncfusion.Windows.Forms.Table

Partial Public Class PMboxIntegration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the Box quota and usage from PMService and shows them as a label and a two-part bar
    ''' (lblUsed grows, lblRemain takes the rest). The service returns the allowed size in MB in
    ''' column 0 and the used size in bytes in column 1. The globals are zeroed first, so any early
    ''' exit leaves them at 0.
    ''' </summary>
    Private Sub getStorage()
        Me.Cursor = Cursors.WaitCursor
        ' gAllowedStorage ends up in bytes (MB * 1024 * 1024), the same unit as gActualStorage, so
        ' the two can be compared directly.
        gAllowedStorage = 0
        gActualStorage = 0
        Dim respDS As DataSet
        Try
            respDS = PMService.MyStorage(gUserid, "YOUR_SERVICE_KEY")
        Catch ex As Exception
            ' With no connection, web controls are disabled and the bar is drawn as fully free,
            ' because there is nothing to measure.
            showInfoMessage(getLangWebMsg("Cannot connect, please check your internet connection"),
                            getLangMessage("Error"), "OK", "")
            enableWebctls(False)
            lblUsed.Width = 0
            lblRemain.Width = flpProgess.Width
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        Try
            ' display progress bar for used/availabe storaage
            If respDS.Tables(0).Rows.Count > 0 Then
                Dim dblactual As Double = 0
                Dim dblAllowed As Double = 0
                With respDS.Tables(0).Rows(0)
                    ' A non-numeric quota is treated as unusable: the bar is hidden and uploading
                    ' is disabled before returning.
                    If IsNumeric(.Item(0)) Then
                        dblAllowed = .Item(0)
                        gAllowedStorage = .Item(0) * 1024 * 1024
                    Else
                        MsgBox(getLangWebMsg("Error encountered while checking storage details - please check your internet connection or contact EvsatorSoftware"))
                        lblStorage.Text = ""
                        flpProgess.Visible = False
                        btnUpload.Enabled = False
                        gAllowedStorage = 0
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    End If
                    ' A non-numeric used value counts as zero usage rather than as an error.
                    If IsNumeric(.Item(1)) Then
                        ' Bytes are converted to MB to match dblAllowed. For example, 1572864000
                        ' bytes gives 1500 MB.
                        dblactual = CDbl(.Item(1)) / (1024 * 1024)
                        gActualStorage = .Item(1)
                    Else
                        dblactual = 0
                        gActualStorage = 0
                    End If
                End With
                ' Quotas over 1000 MB are shown in GB, divided by 1000. For example, 2048 MB with
                ' 1500 MB used shows "Used: 1500.00 MB of 2.048 GB".
                If dblAllowed > 1000 Then
                    lblStorage.Text = "Used: " & Format(dblactual, "0.00") & " MB of " & dblAllowed / 1000 & " GB"
                Else
                    lblStorage.Text = "Used: " & Format(dblactual, "0.00") & " MB of " & dblAllowed & " MB"
                End If
                flpProgess.Visible = True
                Dim intpbarwait As Integer = flpProgess.Width
                ' A zero quota means the account has no Box storage. The bar is filled red and the
                ' Box side of the split is disabled; the tab handlers check that state before
                ' enabling the transfer buttons.
                If dblAllowed = 0 Then
                    lblUsed.Width = intpbarwait - 2
                    lblUsed.BackColor = Color.Red
                    lblRemain.Width = 0
                    SplitContainer1.Panel2.Enabled = False      ' disable if storage not available on box
                Else
                    ' Colour bands by percent used: up to 50 green, up to 75 blue, up to 95
                    ' orange, above that red. For example, 1500 of 2048 MB is about 73.2%, which
                    ' gives CornflowerBlue.
                    Dim intPerc As Double = 100 * dblactual / dblAllowed
                    If intPerc <= 50 Then
                        lblUsed.BackColor = Color.LightGreen
                    ElseIf intPerc <= 75 Then
                        lblUsed.BackColor = Color.CornflowerBlue
                    ElseIf intPerc <= 95 Then
                        lblUsed.BackColor = Color.Orange
                    Else
                        lblUsed.BackColor = Color.Red
                    End If
                    ' Width is proportional to usage. On a 200-pixel bar, 200 * 1500 / 2048 =
                    ' 146.48, stored as 146, which leaves 200 - 146 - 2 = 52 for lblRemain; the 2
                    ' pixels are kept as a margin.
                    lblUsed.Width = intpbarwait * dblactual / dblAllowed
                    lblRemain.Width = intpbarwait - lblUsed.Width - 2
                End If
            End If
        Catch ex As Exception
            MsgBox(getLangWebMsg("Error encountered - check your internet connection"))
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Login()
    End Sub

    Private Sub llBox_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llBox.LinkClicked
        goLink("https://www.songlocker.example/")
    End Sub

    Private Sub llCreateAccount_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) _
        Handles llCreateAccount.LinkClicked
        goLink("https://www.songlocker.example/")
    End Sub

    ''' <summary>
    ''' Hands the URL to the shell so it opens in the default browser. Any failure is reported with
    ''' the exception text instead of being thrown.
    ''' </summary>
    Private Sub goLink(strurl As String)
        Try
            Diagnostics.Process.Start(strurl)
        Catch ex As Exception
            ShowMessageBox(getLangWebMsg("Cannot open web page. Make sure you are connected to the internet.") & vbCr & getLangMessage("Error: ") & ex.Message, _
                           getLangWebMsg("Cannot open web page"), "OK", "")
        End Try
    End Sub

    Private Sub PMboxIntegration_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        resizeOps()
    End Sub

    ''' <summary>
    ''' Centres the progress panel over the form. For example, a 300-wide panel on an 800-wide form
    ''' gets Left = 250. When the panel is as large as the form or larger, it is pinned to 0 on that
    ''' axis.
    ''' </summary>
    Private Sub resizeOps()
        If pnlProgess.Width < Me.Width Then
            pnlProgess.Left = (Me.Width - pnlProgess.Width) / 2
        Else
            pnlProgess.Left = 0
        End If
        If pnlProgess.Height < Me.Height Then
            pnlProgess.Top = (Me.Height - pnlProgess.Height) / 2
        Else
            pnlProgess.Top = 0
        End If
    End Sub

    ''' <summary>
    ''' The local song and playlist grids are filled before Login, so the local side is populated
    ''' even when the web login fails.
    ''' </summary>
    Private Sub PMboxIntegration_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        lastUpdateSong = ""
        fillLocal()
        fillLocalPL()
        Login()
    End Sub

    ''' <summary>
    ''' Runs the same operation once per drive. drvIndex and drv advance after each pass, so the
    ''' operation methods act on whichever drive drv points to at that moment. Cancellation is
    ''' checked only between passes, so a pass that has started always finishes.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        For intLoop As Integer = 0 To drvCount - 1
            If BackgroundWorker1.CancellationPending Then               ' check for cancel clicked
                e.Cancel = True
                Exit For
            Else
                ' Perform a time consuming operation and report progress.
                Select Case strThreadOp
                    Case "Upload"
                        UploadSongs()
                    Case "Download"
                        DownloadSongs()
                    Case "Delete"
                        DeleteSongs()
                    Case "UploadPL"
                        UploadPlaylist()
                    Case "DownloadPL"
                        DownloadPlaylist()
                    Case "DeletePL"
                        DeletePL()
                End Select
            End If
            ' Progress moves in equal steps per drive. For example, with drvCount = 4 each pass
            ' adds 25. With a single drive, the step is left to the operation itself.
            If drvCount > 1 Then
                dblPerc += 100 / drvCount
                intPerc = dblPerc
            End If
            ' Accumulated floating-point steps may slightly overshoot 100, so the value is clamped
            ' to stay valid for the progress bar.
            If intPerc > 100 Then intPerc = 100
            drvIndex += 1                           ' next index to track next drive to sync if more than 1
            ' The bounds check stops the final increment from indexing past the last drive in mgr.
            If drvIndex < drvCount Then drv = mgr.Item(drvIndex)
        Next
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. Upload and delete messages go to the Box log box, and download
    ''' messages go to the local log box. strRTBmessage is the shared text set for the current step.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Select Case strThreadOp
            Case "Upload", "UploadPL", "DeletePL", "Delete"
                updateRTFbox(rtbPMBox, strRTBmessage)
            Case "Download", "DownloadPL"
                updateRTFbox(rtbPM4, strRTBmessage)
        End Select
        pbProcess.Value = e.ProgressPercentage
        If BackgroundWorker1.CancellationPending Then
            lblOperation.Text = strRTBmessage + vbNewLine & vbNewLine & "Cancellation pending .. please wait"
        Else
            lblOperation.Text = strRTBmessage
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the worker ends, cancelled or not. It refreshes only the grid on
    ''' the side that changed: uploads and deletes reload the Box lists, downloads reload the local
    ''' lists. It then restores the UI and shows errors, warnings and the job report in that order.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) _
        Handles BackgroundWorker1.RunWorkerCompleted
        Try
            Select Case strThreadOp
                Case "Upload"
                    If mbUploaded Then
                        dgvLocal.ClearSelection()
                        fillBox()
                        mbUploaded = False
                        btnLog.Visible = True
                    End If
                Case "Delete"
                    If mbSongUpdated Then
                        dgvPMBox.ClearSelection()
                        fillBox()
                        mbSongUpdated = False
                        btnLog.Visible = True
                    End If
                ' gRefreshSongs (and gRefreshPLs below) flag other screens that the local library
                ' changed and their lists can be reloaded.
                Case "Download"
                    If mbSongUpdated Then
                        gRefreshSongs = True        ' to indicate that can refresh song list
                        dgvPMBox.ClearSelection()
                        fillLocal()
                        mbSongUpdated = False
                        btnLog.Visible = True
                    End If
                Case "UploadPL"
                    If mbUploaded Then              ' playlist uploaded keep download button enabled
                        dgvLocalPL.ClearSelection()
                        fillBoxPL()
                        mbUploaded = False
                        btnLog.Visible = True
                    End If
                Case "DownloadPL"
                    If mbSongUpdated Then
                        gRefreshPLs = True
                        dgvBoxPL.ClearSelection()
                        fillLocalPL()
                        mbSongUpdated = False
                        btnLog.Visible = True
                    End If
                Case "DeletePL"
                    If mbSongUpdated Then
                        dgvBoxPL.ClearSelection()
                        fillBoxPL()
                        mbSongUpdated = False
                        btnLog.Visible = True
                    End If
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, getLangMessage("Error"))
        End Try
        lblOperation.Text = ""
        pbProcess.Value = 0
        ' UI restore is done before any message box, so the form is usable again while the dialogs
        ' are open.
        GoBackgroundWorker(False)
        Me.Cursor = Cursors.Default
        If e.Error IsNot Nothing Then
            showInfoMessage(e.Error.Message, getLangMessage("Error"), "OK", "")
        End If
        ' The storage-full warning replaces the cancelled notice when both flags are set, and it
        ' clears only its own flag.
        If mbStorageWarning Then
            System.Windows.Forms.MessageBox.Show(getLangWebMsg("You have reached the storage capacity on your Box.") & vbNewLine & _
                                                 getLangWebMsg("Either delete some songs or upgrade your subscription."), _
                                                 getLangWebMsg("Maximum storage reached"))
            mbStorageWarning = False
        Else
            If mbCancelled Then
                showInfoMessage(getLangMessage("Operation was cancelled"), getLangMessage("Stopped"), "OK", "")
            End If
        End If
        ' The accumulated job log is always shown in the Report dialog. It is cleared afterwards
        ' so the next job starts with an empty log.
        Report.rtbReport.Text = strMessage
        Report.ShowDialog()
        mbCancelled = False
        strMessage = "" ' reset message after displaying
        ' When the job changed library data, libraries and the library menu are reloaded once
        ' here, on the UI thread.
        If mbLibUpdate Then
            VistaDBConn.setLibraries()
            MDIMain.createLibMenu()
            mbLibUpdate = False
        End If
    End Sub

    ''' <summary>
    ''' Switches the form between busy and idle. While busy, the progress panel shows, the main
    ''' split and log button are disabled, and mbUpdating is set.
    ''' </summary>
    Private Sub GoBackgroundWorker(bVal As Boolean)
        pnlProgess.Visible = bVal
        If bVal Then
            pbProcess.Visible = bVal
            btnCancel.Visible = True
        End If
        scMain.Enabled = Not bVal
        btnLog.Enabled = Not bVal
        If bVal Then
            ' This overrides the earlier line: Cancel is hidden when mgr holds one drive, because
            ' cancellation is only honoured between drives.
            If mgr.Count = 1 Then btnCancel.Visible = False Else btnCancel.Visible = True
        End If
        mbUpdating = bVal
    End Sub

    ''' <summary>
    ''' mbCancelled is set before CancelAsync, so the completion handler can report the cancellation
    ''' even if the last pass finishes.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        mbCancelled = True
        BackgroundWorker1.CancelAsync()
    End Sub

    ''' <summary>
    ''' Despite its name, this runs on SelectionChanged. Selecting Box rows clears the local
    ''' selection, so only one side's selection is active at a time.
    ''' </summary>
    Private Sub dgvPMBox_Enter(sender As Object, e As EventArgs) Handles dgvPMBox.SelectionChanged
        If dgvPMBox.SelectedRows.Count > 0 Then dgvLocal.ClearSelection()
    End Sub

    Private Sub dgvLocal_Enter(sender As Object, e As EventArgs) Handles dgvLocal.SelectionChanged
        If dgvLocal.SelectedRows.Count > 0 Then dgvPMBox.ClearSelection()
    End Sub

    ''' <summary>
    ''' Keeps tcBox on the same page as tcLocal. The inequality guard means the mirrored handler
    ''' sees equal indexes and does not set the value back. Page 0 is songs; any other page is
    ''' playlists.
    ''' </summary>
    Private Sub tcLocal_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _
        tcLocal.SelectedIndexChanged
        If tcLocal.SelectedIndex <> tcBox.SelectedIndex Then tcBox.SelectedIndex = tcLocal.SelectedIndex
        If tcLocal.SelectedIndex = 0 Then
            lblPL.Visible = False
            GroupOptions.Visible = True ' visible to show songs options (not playlists)
            PCFilterView(True)
            ' Transfer buttons are enabled only when Box storage is available (see getStorage). On
            ' the songs page, "Registered" users cannot upload.
            If SplitContainer1.Panel2.Enabled Then
                btnDownload.Enabled = True
                If gUserType = "Registered" Then
                    btnUpload.Enabled = False
                Else
                    btnUpload.Enabled = True
                End If
            End If
        Else
            GroupOptions.Visible = False        ' no options for playlists
            lblPL.Visible = True
            PCFilterView(False)
            btnDownload.Enabled = True
            btnUpload.Enabled = True
        End If
    End Sub

    Private Sub PCFilterView(bVal As Boolean)
        tsbPCOnly.Visible = bVal
        tsbPCSync.Visible = bVal
        tsbPCNewer.Visible = bVal
        tsbPCOlder.Visible = bVal
        tsbPCAll.Visible = bVal
        tsbfilter.Visible = bVal
        tsbPCsep.Visible = bVal
    End Sub

    Private Sub BoxFilterView(bVal As Boolean)
        tsbBoxFilter.Visible = bVal
        tsbBoxNewer.Visible = bVal
        tsbBoxOlder.Visible = bVal
        tsbBoxOnly.Visible = bVal
        tsbBoxSync.Visible = bVal
        tsbBoxAll.Visible = bVal
        tsbBoxsep.Visible = bVal
    End Sub

    ''' <summary>
    ''' Mirror of tcLocal_SelectedIndexChanged, but it toggles the Box filter buttons instead of the
    ''' PC ones.
    ''' </summary>
    Private Sub tcBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcBox.SelectedIndexChanged
        If tcBox.SelectedIndex <> tcLocal.SelectedIndex Then tcLocal.SelectedIndex = tcBox.SelectedIndex
        If tcBox.SelectedIndex = 0 Then
            lblPL.Visible = False
            GroupOptions.Visible = True ' visible to show songs options (not playlists)
            BoxFilterView(True)
            If SplitContainer1.Panel2.Enabled Then
                btnDownload.Enabled = True
                If gUserType = "Registered" Then
                    btnUpload.Enabled = False
                Else
                    btnUpload.Enabled = True
                End If
            End If
        Else
            GroupOptions.Visible = False        ' no options for playlists
            lblPL.Visible = True
            BoxFilterView(False)
            btnDownload.Enabled = True
            btnUpload.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the playlist rows modally in ViewPLLocal, with the given name as its title label. Both
    ''' the local and Box previews use this.
    ''' </summary>
    Private Sub PreviewPL(ds As DataSet, strPLName As String)
        Dim f As New ViewPLLocal(ds)
        Try
            f.lblPLname.Text = strPLName
            f.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, getLangMessage("Error"))
        End Try
    End Sub

    Private Sub dgvLocalPL_DoubleClick(sender As Object, e As EventArgs) Handles dgvLocalPL.DoubleClick
        If dgvLocalPL.SelectedRows.Count = 1 Then
            ' Cell 0 holds the playlist ID and cell 1 its name in the local playlist grid.
            thisPLID = dgvLocalPL.SelectedRows(0).Cells(0).Value
            Dim ds As New DataSet
            Try
                Using conn As New VistaDBConnection(dbConnections.curConString)  ' for current Library
                    conn.Open()

                    ' The ID is passed as a parameter, and rows are ordered by position so the
                    ' preview lists songs in playlist order.
                    Dim adp As New VistaDBDataAdapter("select songid, title, posn from PlaylistDetails where " & _
                                                      "PLID = @PLID order by posn", conn)
                    adp.SelectCommand.Parameters.AddWithValue("@PLID", thisPLID)
                    adp.Fill(ds)
                    conn.Close()
                End Using
                PreviewPL(ds, dgvLocalPL.SelectedRows(0).Cells(1).Value)
            Catch ex As Exception
                MessageBox.Show(ex.Message, getLangPLMsg("Cannot open Playlist"))
            End Try
        End If
    End Sub

    Private Sub dgvBoxPL_DoubleClick(sender As Object, e As EventArgs) Handles dgvBoxPL.DoubleClick
        If dgvBoxPL.SelectedRows.Count = 1 Then
            ' In the Box playlist grid, cell 0 is the ID and cell 2 the name, unlike the local
            ' grid.
            thisPLID = dgvBoxPL.SelectedRows(0).Cells(0).Value
            Me.Cursor = Cursors.WaitCursor
            Try
                ' Lets the wait cursor paint before the blocking web call.
                Application.DoEvents()
                Dim ds As DataSet = PMService.MyPlaylistDtls(thisPLID, "YOUR_SERVICE_KEY")
                Me.Cursor = Cursors.Default
                PreviewPL(ds, dgvBoxPL.SelectedRows(0).Cells(2).Value)
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                showInfoMessage(getLangWebMsg("Cannot connect, please check your internet connection"),
            getLangMessage("Error"), "OK", "")
            End Try
        End If
    End Sub

    Private Sub dgvLocalPL_SelectionChanged(sender As Object, e As EventArgs) Handles dgvLocalPL.SelectionChanged
        If dgvLocalPL.SelectedRows.Count > 0 Then dgvBoxPL.ClearSelection()
    End Sub

    Private Sub dgvBoxPL_MouseDown(sender As Object, e As MouseEventArgs) Handles dgvBoxPL.MouseDown
    End Sub

    Private Sub dgvBoxPL_SelectionChanged(sender As Object, e As EventArgs) Handles dgvBoxPL.SelectionChanged
        If dgvBoxPL.SelectedRows.Count > 0 Then dgvLocalPL.ClearSelection()
    End Sub

    Private Sub btnLog_Click(sender As Object, e As EventArgs) Handles btnLog.Click
        ' Toggles the log panel. The progress panel is re-centred afterwards because the layout
        ' has changed.
        If scMain.Panel2Collapsed Then
            scMain.Panel2Collapsed = False
            btnLog.Text = getLangBox("Hide Log")
        Else
            scMain.Panel2Collapsed = True
            btnLog.Text = getLangBox("Show Log")
        End If
        resizeOps()
    End Sub

    Private Sub scMain_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles scMain.SplitterMoved
        resizeOps()
    End Sub

    ''' <summary>
    ''' Uses SearchGridValue to look for the text in the named column. On a match, the grid is
    ''' scrolled so the current row is at the top. Errors are shown rather than thrown.
    ''' </summary>
    Private Sub searchGrid(dtg As System.Windows.Forms.DataGridView, tb As TextBox, colName As String)
        Try
            If SearchGridValue(dtg, colName, tb.Text) Then
                dtg.FirstDisplayedScrollingRowIndex = dtg.CurrentRow.Index
            End If
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try

    End Sub

    Private Sub btnSearchPM_Click(sender As Object, e As EventArgs) Handles btnSearchPM.Click
        If Not tbPMsearch.Text = "" Then
            searchGrid(dgvLocal, tbPMsearch, "DefaultTitle")
        End If
    End Sub

    Private Sub tbPMsearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbPMsearch.KeyPress
        ' Enter, sent as CR or LF, starts the search. Handled stops the key from being processed
        ' further.
        If (e.KeyChar = vbCr Or e.KeyChar = vbLf) And Not tbPMsearch.Text = "" Then
            searchGrid(dgvLocal, tbPMsearch, "DefaultTitle")
            e.Handled = True
        End If
    End Sub

    Private Sub tbPMBoxSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbPMBoxSearch.KeyPress
        If (e.KeyChar = vbCr Or e.KeyChar = vbLf) And Not tbPMBoxSearch.Text = "" Then
            searchGrid(dgvPMBox, tbPMBoxSearch, "DefaultTitle")
            e.Handled = True
        End If
    End Sub

    Private Sub btnSearchPMBox_Click(sender As Object, e As EventArgs) Handles btnSearchPMBox.Click
        If Not tbPMBoxSearch.Text = "" Then
            searchGrid(dgvPMBox, tbPMBoxSearch, "DefaultTitle")
        End If
    End Sub

    Private Sub tbPMPLSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbPMPLSearch.KeyPress
        If (e.KeyChar = vbCr Or e.KeyChar = vbLf) And Not tbPMPLSearch.Text = "" Then
            searchGrid(dgvLocalPL, tbPMPLSearch, "PLName")
            e.Handled = True
        End If
    End Sub

    Private Sub tbBoxPLSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbBoxPLSearch.KeyPress
        If (e.KeyChar = vbCr Or e.KeyChar = vbLf) And Not tbBoxPLSearch.Text = "" Then
            searchGrid(dgvBoxPL, tbBoxPLSearch, "PLName")
            e.Handled = True
        End If
    End Sub

    Private Sub btnPMPLSearch_Click(sender As Object, e As EventArgs) Handles btnPMPLSearch.Click
        If Not tbPMPLSearch.Text = "" Then
            searchGrid(dgvLocalPL, tbPMPLSearch, "PLName")
        End If
    End Sub

    Private Sub btnBoxPLSearch_Click(sender As Object, e As EventArgs) Handles btnBoxPLSearch.Click
        If Not tbBoxPLSearch.Text = "" Then
            searchGrid(dgvBoxPL, tbBoxPLSearch, "PLName")
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the Box list for the page that is showing: songs on page 0, playlists
    ''' otherwise.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        If tcBox.SelectedIndex = 0 Then
            fillBox()
        Else
            fillBoxPL()
        End If
    End Sub

    Private Sub dgvLocal_Sorted(sender As Object, e As EventArgs) Handles dgvLocal.Sorted
        ' getLocalimg is re-run because sorting changes the row order. Clearing CurrentCell leaves
        ' no row highlighted after the sort.
        getLocalimg()
        dgvLocal.CurrentCell = Nothing
    End Sub

    Private Sub dgvPMBox_Sorted(sender As Object, e As EventArgs) Handles dgvPMBox.Sorted
        getBoximg()
        dgvPMBox.CurrentCell = Nothing
    End Sub

    Private Sub DeleteSelctedRowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        DeleteSelctedRowsToolStripMenuItem.Click
        DeleteRows()
    End Sub

    Private Sub DeleteSelectedRowsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        DeleteSelectedRowsToolStripMenuItem.Click
        DeleteRows()
    End Sub

    Private Sub tsmPreviewPL_Click(sender As Object, e As EventArgs) Handles tsmPreviewPL.Click
        If dgvBoxPL.SelectedRows.Count = 1 Then
            thisPLID = dgvBoxPL.SelectedRows(0).Cells(0).Value
            Me.Cursor = Cursors.WaitCursor
            Try
                Application.DoEvents()
                Dim ds As DataSet = PMService.MyPlaylistDtls(thisPLID, "YOUR_SERVICE_KEY")
                Me.Cursor = Cursors.Default
                PreviewPL(ds, dgvBoxPL.SelectedRows(0).Cells(2).Value)
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                showInfoMessage(getLangWebMsg("Cannot connect, please check your internet connection"),
            getLangMessage("Error"), "OK", "")
            End Try
        Else
            System.Windows.Forms.MessageBox.Show(getLangPLMsg("Please select which playlist to preview"),
                                                 getLangPLMsg("Select playlist"))
        End If
    End Sub

    ''' <summary>
    ''' Logging out disables the web controls and unbinds both Box grids. The song grid's columns
    ''' are also cleared, so the next fill rebuilds them.
    ''' </summary>
    Private Sub llLogout_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) _
        Handles llLogout.LinkClicked
        enableWebctls(False)
        dgvPMBox.DataSource = Nothing
        dgvPMBox.Columns.Clear()
        dgvBoxPL.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Makes the PC filter buttons act as a radio group: 1 PC only, 2 sync, 3 newer, 4 older, 5
    ''' all. All are unchecked first, then the chosen one is checked before filtering. A value
    ''' outside 1 to 5 leaves none checked but is still passed to the filter and stored in
    ''' intPCFilter.
    ''' </summary>
    Private Sub btnCheck(intBtn As Integer)
        tsbPCOnly.CheckState = CheckState.Unchecked
        tsbPCSync.CheckState = CheckState.Unchecked
        tsbPCNewer.CheckState = CheckState.Unchecked
        tsbPCOlder.CheckState = CheckState.Unchecked
        tsbPCAll.CheckState = CheckState.Unchecked

        Select Case intBtn          ' check first then apply filter
            Case 1
                tsbPCOnly.CheckState = CheckState.Checked
            Case 2
                tsbPCSync.CheckState = CheckState.Checked
            Case 3
                tsbPCNewer.CheckState = CheckState.Checked
            Case 4
                tsbPCOlder.CheckState = CheckState.Checked
            Case 5
                tsbPCAll.CheckState = CheckState.Checked
        End Select

        localFilter(dgvLocal, intBtn)
        ' visibleRows is the shared count that localFilter has just recomputed.
        totLocal.Text = getLangMessage("No. of songs: ") & visibleRows.ToString
        intPCFilter = intBtn

    End Sub

    Private Sub tsbPCOnly_Click(sender As Object, e As EventArgs) Handles tsbPCOnly.Click
        btnCheck(1)
    End Sub

    ''' <summary>
    ''' Applies checkVisible to every row and counts the rows left visible in the shared visibleRows
    ''' field. If an exception occurs, the loop stops and the count covers only the rows done so
    ''' far.
    ''' </summary>
    Private Sub localFilter(dtg As DataGridView, intbtn As Integer)
        visibleRows = 0
        Try
            For introw As Integer = 0 To dtg.RowCount - 1  ' for filtered to match visible rows
                checkVisible(dtg, introw, intbtn)
                If dtg.Rows(introw).Visible Then
                    visibleRows += 1
                End If

            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, getLangMessage("Error"))
        End Try
    End Sub

    Private Sub tsbPCSync_Click(sender As Object, e As EventArgs) Handles tsbPCSync.Click
        btnCheck(2)
    End Sub

    Private Sub tsbPCNewer_Click(sender As Object, e As EventArgs) Handles tsbPCNewer.Click
        btnCheck(3)
    End Sub

    Private Sub tsbPCOlder_Click(sender As Object, e As EventArgs) Handles tsbPCOlder.Click
        btnCheck(4)
    End Sub

    Private Sub tsbPCAll_Click(sender As Object, e As EventArgs) Handles tsbPCAll.Click
        btnCheck(5)
    End Sub

    ''' <summary>
    ''' Box-side copy of btnCheck. It filters dgvPMBox with the same localFilter and stores the
    ''' choice in intBoxFilter.
    ''' </summary>
    Private Sub btnBoxCheck(intBtn As Integer)
        tsbBoxOnly.CheckState = CheckState.Unchecked
        tsbBoxSync.CheckState = CheckState.Unchecked
        tsbBoxNewer.CheckState = CheckState.Unchecked
        tsbBoxOlder.CheckState = CheckState.Unchecked
        tsbBoxAll.CheckState = CheckState.Unchecked

        Select Case intBtn          ' check first then apply filter
            Case 1
                tsbBoxOnly.CheckState = CheckState.Checked
            Case 2
                tsbBoxSync.CheckState = CheckState.Checked
            Case 3
                tsbBoxNewer.CheckState = CheckState.Checked
            Case 4
                tsbBoxOlder.CheckState = CheckState.Checked
            Case 5
                tsbBoxAll.CheckState = CheckState.Checked
        End Select

        localFilter(dgvPMBox, intBtn)
        totPMBox.Text = getLangMessage("No. of songs: ") & visibleRows.ToString
        intBoxFilter = intBtn

    End Sub

    Private Sub tsbBoxOnly_Click(sender As Object, e As EventArgs) Handles tsbBoxOnly.Click
        btnBoxCheck(1)
    End Sub

End Class
