' Handles the main MDI window's menu and toolbar commands. These cover checking the web service
' for a newer release, opening import, tuner, link-icon and part dialogs, showing the song list
' and song editor as MDI children, and switching groups of song, edit, print and save controls on
' or off. checkforUpdate hides mnuUpdate and mnuNew, asks the service for the latest version
' string and shows at most one of them, keeping a newer string in gNewVersion. mnuUpdate then
' leads to GetUpdate, which may close the main form once the update dialog returns. Several
' commands call IsChildWindowOpen first and do nothing when it reports True.
Imports System.Security.Cryptography
Imports System.IO
Imports VistaDB.Provider
Imports System.ServiceModel
Partial Public Class MDIMain
    Inherits System.Windows.Forms.Form

#Region "Global Subs"
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind to it; checkforUpdate hides both
    ''' items before it decides which one, if either, to show.
    ''' </summary>
    Friend WithEvents mnuUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem

    Private Sub mnuUpdate_Click(sender As Object, e As EventArgs) Handles mnuUpdate.Click
        ' Any exception raised while getting the update is discarded, so the menu click never
        ' shows an error.
        Try
            GetUpdate()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub GetUpdate()
        ' The flag is cleared before the dialog opens, so the main form closes only if mbgetupdate
        ' is True after an OK result.
        mbgetupdate = False
        ' When IsChildWindowOpen reports True, no update dialog is shown.
        If IsChildWindowOpen() Then
        Else
            Dim frmupdate As New UpdateApp
            frmupdate.ShowDialog()

            If frmupdate.DialogResult = Windows.Forms.DialogResult.OK Then
                If mbgetupdate Then
                    ' Closing the main form ends the application window after the update dialog
                    ' has accepted.
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub checkforUpdate()
        ' Both items start hidden, so a failed service call leaves neither one visible.
        mnuUpdate.Visible = False
        mnuNew.Visible = False
        Me.Cursor = Cursors.WaitCursor
        Try
            Using PM5WebServiceclient As New PM5WebService2.PM5user2SoapClient
                Dim latestversion As String = PM5WebServiceclient.getPM2Proversion("PMPro2$$version")
                ' The cursor is reset here because the Exit Sub path below leaves the method
                ' without reaching the final reset.
                Me.Cursor = Cursors.Default
                Dim newversion As Integer = 0
                Dim curversion As Integer
                Dim bnewversion As Boolean = False
                Try
                    curversion = Format(My.Application.Info.Version.Minor, "00") & Format(My.Application.Info.Version.Build, "00") & Format(My.Application.Info.Version.Revision, "00")
                    Dim vers() As String
                    vers = Split(latestversion, ".")
                    ' A server string needs at least four dot-separated parts. With fewer parts,
                    ' newversion stays 0, which is never greater than curversion, so no update is
                    ' offered.
                    If vers.Length > 3 Then
                        ' A first part of "6" shows only mnuNew and stops. Leaving the Using block
                        ' still disposes the client.
                        If vers(0) = "6" Then
                            mnuNew.Visible = True
                            Exit Sub
                        End If
                        newversion = Format(CInt(vers(1)), "00") & Format(CInt(vers(2)), "00") & Format(CInt(vers(3)), "00")
                    End If
                    If newversion > curversion Then
                        bnewversion = True
                    End If
                Catch ex As Exception
                    'just compare strings 
                    If latestversion <> My.Application.Info.Version.ToString Then
                        ' Reached when a part fails to convert. Any difference from the full local
                        ' version string then counts as newer, even an older one.
                        bnewversion = True
                    End If
                End Try
                If bnewversion Then
                    mnuUpdate.Visible = True
                    ' The raw server string is kept in gNewVersion, not the numeric form.
                    gNewVersion = latestversion 'keep new version number
                Else
                    mnuUpdate.Visible = False
                End If
            End Using
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub tsmPDFsingle_Click(sender As Object, e As EventArgs) Handles tsmPDFsingle.Click
        ' DefaultButton2 makes No the default, so pressing Enter in the prompt declines the bulk
        ' import.
        If MsgBox(getLangMessage("This section is for adding many songs from a folder of PDF files.") & vbCrLf &
            getLangMessage("Are you sure you want to do this?") & vbCrLf &
            getLangMessage("If you just want to import one song then press 'No', go to 'New Song' and import chord sheet or sheet music"),
                  MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2,
                  getLangMessage("Confirm")) = MsgBoxResult.No Then Exit Sub
        ' The confirmation comes before the open-child check, so the user may confirm and still
        ' get no dialog.
        If IsChildWindowOpen() Then Exit Sub

        Dim frmPDFs1ich As ManyPDFs1Each
        frmPDFs1ich = New ManyPDFs1Each
        frmPDFs1ich.ShowDialog()
    End Sub
    Private Sub tsmPDFMultiple_Click(sender As Object, e As EventArgs) Handles tsmPDFMultiple.Click
        ' Same confirmation as the single-PDF import, with No as the default button.
        If MsgBox(getLangMessage("This section is for adding more than one song from a pdf file which contains many songs.") & vbCrLf &
            getLangMessage("Are you sure you want to do this?") & vbCrLf &
            getLangMessage("If you just want to import one song then press 'No', go to 'New Song' and import chord sheet or sheet music"),
                  MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2,
                  getLangMessage("Confirm")) = MsgBoxResult.No Then Exit Sub
        If IsChildWindowOpen() Then Exit Sub
        Dim frmmanysongs As OnePDFManySongs
        frmmanysongs = New OnePDFManySongs
        frmmanysongs.ShowDialog()
    End Sub
    Private Sub tsbTuner_Click(sender As Object, e As EventArgs) Handles tsbTuner.Click
        Dim t As Tuner
        t = New Tuner
        Tuner.ShowDialog()
    End Sub
    Private Sub tsmManageLinkIcons_Click(sender As Object, e As EventArgs) Handles tsmManageLinkIcons.Click
        Dim frm As New ManageLinkIcons
        frm.ShowDialog()

    End Sub
    Private Sub tsmRedeem_Click(sender As Object, e As EventArgs)
        RedeemaVoucher()
    End Sub
    Private Sub tsbRedeem_Click(sender As Object, e As EventArgs) Handles tsbRedeem.Click
        RedeemaVoucher()
    End Sub
    Private Sub tsbSearch_Click(sender As Object, e As EventArgs) Handles tsbSearch.Click
        ' The search dialog opens only when the active MDI child is named "SelectSong". Any other
        ' child, or none, does nothing.
        If Me.ActiveMdiChild Is Nothing Then Exit Sub
        Select Case Me.ActiveMdiChild.Name
            Case "SelectSong"
                JalriLin.FindSong.ShowDialog()
        End Select
    End Sub
    Private Sub UpgradeLicenceToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles UpgradeLicenceToolStripMenuItem.Click
        goLink("https://lyricsuite.example/support/manage-my-product-key")
    End Sub
    Private Sub tsmImportParts_Click(sender As Object, e As EventArgs) Handles tsmImportParts.Click
        If IsChildWindowOpen() Then Exit Sub

        ' NewPart is set up here for managing existing parts: OK is hidden, rename and delete are
        ' shown, and mbChange starts False.
        Dim frm As New NewPart
        frm.myparentform = Me


        With frm
            .mbChange = False
            .btnOK.Visible = False
            .tsbrename.Visible = True
            .tsbDelete.Visible = True
        End With
        frm.ShowDialog()

    End Sub
    Private Sub tsmReview_Click(sender As Object, e As EventArgs) Handles tsmReview.Click
        submitreview.ShowDialog()
    End Sub
    Private Sub MyProductKeyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MyProductKeyToolStripMenuItem.Click
        goLink("https://lyricsuite.example/support/manage-my-product-key")
    End Sub
    Private Sub mnuAppearance_Click(sender As Object, e As EventArgs) Handles mnuAppearance.Click
        Dim frm As New frmDPIaware
        frm.ShowDialog()
    End Sub
    Private Sub mnuNew_Click(sender As Object, e As EventArgs) Handles mnuNew.Click
        ' mnuNew is shown by checkforUpdate only when the server version's first part is "6"; it
        ' opens the same products page as tsmUpgrade.
        goLink("https://lyricsuite.example/products")
    End Sub

    ''' <summary>
    ''' Print state kept on the form between print events; BeginPrint resets the counter and page
    ''' number for each job.
    ''' </summary>
    Private mbPrintPlaylist As Boolean = False
    Private mbPageBreak As Boolean = False
    Private checkPrint As Integer
    Private intPageNo As Integer = 1
    Private imagePrint As Image
    Private PrintSong As Song

    Private Sub PrintDocument1_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Resetting here makes a second print or a preview after a print start again from page 1
        ' with the counter at zero.
        checkPrint = 0
        intPageNo = 1
    End Sub

    ''' <summary>
    ''' Opens the song list of the current library, or brings it forward and reloads it after a
    ''' library change.
    ''' </summary>
    Public Sub DisplayAllTitles()
        ' Created tells whether the song list form already exists. If it does, it is reused and
        ' only reloaded when gChgLib is set, rather than being opened again.
        If SelectSong.Created Then
            If gChgLib Then SelectSong.RefreshData()
            SelectSong.Activate()
        Else
            ' Under Mono an MDI child keeps a normal size only if it is Normal when it joins the parent; shown
            ' maximized from the start, it shrinks to a title bar whenever another child (the song editor) is
            ' maximized, and its title list, with no room for a row, throws when it is bound to a single row.
            SelectSong.WindowState = FormWindowState.Normal
            SelectSong.MdiParent = Me
            SelectSong.WindowState = FormWindowState.Maximized
            SelectSong.Show()
        End If
    End Sub

    Public Sub OpenSongEditor()
        ' Each call opens a new editor window; there is no check for an editor that is already
        ' open.
        Dim f As New SongEditor
        f.Text = "Add new song"
        f.MdiParent = Me
        ' The blank song starts with font size 12, an empty parts collection and no file, and the
        ' edit flags are cleared for adding a song.
        f.maintSong = New Song
        f.maintSong.fSize = 12
        f.maintSong.PMParts = New Collection
        f.maintSong.SongFile = ""
        f.mbEdit = False
        f.mbEditTags = False
        f.WindowState = FormWindowState.Maximized
        f.Show()
    End Sub

    Public Sub SetStatus()
        ' The status strip must hold at least two items. The second item shows the current library
        ' name.
        StatusStrip.Items(0).Text = "Status:"
        StatusStrip.Items(1).Text = CurrentUser.currentLibrary
    End Sub

    Public Sub DisableSongButtons()
        ' Hides or disables the full screen, tempo, notes, audio, annotation and magnify controls,
        ' then turns off the edit and print groups through their own methods.
        tbFullScreen.Visible = False
        mnuFullScreen.Enabled = False
        tsbTempo.Visible = False
        mnuTempo.Enabled = False
        tbNotes.Visible = False
        mnuNotes.Enabled = False
        tbAudio.Visible = False
        mnuAudio.Enabled = False
        tss.Visible = False
        tsbAnnotations.Visible = False
        tsbMagnify.Visible = False
        enableEditbuttons(False)
        enablePrintButtons(False)
    End Sub

    Public Sub enableEditbuttons(ByVal bVal As Boolean)
        ToolStripButtonEdit.Enabled = bVal
        EditSongToolStripMenuItem.Enabled = bVal
        DuplicateSong.Enabled = bVal
        DeleteSongMenuItem.Enabled = bVal
    End Sub

    Public Sub enableOpenButtons(ByVal bVal As Boolean)
        NewToolStripButton.Enabled = bVal
        NewToolStripMenuItem.Enabled = bVal
        AllSongsToolStripMenuItem.Enabled = bVal
        OpenToolStripMenuItem.Enabled = bVal
        tsbLibSongs.Enabled = bVal
    End Sub

    Public Sub enablePrintButtons(ByVal bVal As Boolean)
        PrintToolStripButton.Enabled = bVal
        PrintToolStripMenuItem.Enabled = bVal
        PrintPreviewToolStripMenuItem.Enabled = bVal
    End Sub

    Public Sub enableSaveButton(ByVal bVal As Boolean)
        ' The toolbar Save button is hidden as well as disabled, while the menu items are only
        ' disabled and stay visible.
        SaveToolStripButton.Visible = bVal
        SaveToolStripButton.Enabled = bVal
        SaveToolStripMenuItem.Enabled = bVal
        SaveAsToolStripMenuItem.Enabled = bVal
    End Sub

    Private Sub NewSong_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click, NewToolStripButton.Click
        OpenSongEditor()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub tsmTabletMode_Click(sender As Object, e As EventArgs) Handles tsmTabletMode.Click
        ' FSpps 0 is the tablet layout of full screen (pnlFullScreen).
        CurrentUser.FSpps = 0
        ' FSpps is set before setFSpps runs, then ToolsMenu(0) is called.
        CurrentUser.setFSpps()
        ToolsMenu(0)
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' Visibility follows the item's Checked state as it stands when the click is handled.
        ToolStripMain.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub CCLINumberToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CCLINumberToolStripMenuItem.Click
        ' The input box offers the current number as its default text.
        Dim strNo As String = InputBox("CCLI", "CCLI", CurrentUser.CCLINo.ToString)
        ' Cancel returns an empty string, which IsNumeric rejects, so the stored number stays the
        ' same. A decimal such as 12.7 passes and CInt rounds it to 13.
        If IsNumeric(strNo) Then
            CurrentUser.CCLINo = CInt(strNo)
            CurrentUser.saveCCLI()
        End If
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CascadeToolStripMenuItem.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TileVerticalToolStripMenuItem.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' MdiChildren returns an array snapshot, so closing children inside the loop does not
        ' change the sequence being walked.
        For Each child As Form In MdiChildren
            child.Close()
        Next
    End Sub

    ''' <summary>
    ''' Font up and down act on the chord sheet of the song editor (EditChords.FontUp/FontDown).
    ''' </summary>
    Private Sub mnuFontUp_Click(sender As Object, e As EventArgs) Handles mnuFontUp.Click, mnuFontDown.Click
        ' One handler serves both items, and sender picks the direction. Nothing happens unless
        ' the active child is a SongEditor with a chord panel.
        If TypeOf ActiveMdiChild Is SongEditor Then
            Dim pnl As EditChords = CType(ActiveMdiChild, SongEditor).pnlChords
            If pnl Is Nothing Then Exit Sub
            If sender Is mnuFontUp Then pnl.FontUp() Else pnl.FontDown()
        End If
    End Sub

    Private Sub tsmUpgrade_Click(sender As Object, e As EventArgs) Handles tsmUpgrade.Click
        goLink("https://lyricsuite.example/products")
    End Sub

    Private Sub tsbRefresh_Click(sender As Object, e As EventArgs) Handles tsbRefresh.Click
        ' Both refresh flags are raised before RefreshSongs runs so that it sees them set.
        gRefreshSongs = True
        gRefreshPLs = True
        RefreshSongs("")
    End Sub

#End Region
End Class
