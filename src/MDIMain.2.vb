' Runs the main MDI window's menus and toolbar. Commands go to the active child window, which is
' recognised by its Name property, or open modal dialogs. Maintenance tasks such as backup,
' restore, import, export, pictures, authors, categories and libraries first call
' IsChildWindowOpen, which offers to close every child and lets the task run only once none
' remain. The preferences handler records the current colours before its dialog opens, then reads
' the global change flags left by the dialog to decide what to redraw in the active window:
' language, font, colours or the music column. The library drop-down is rebuilt by createLibMenu
' as a popup tool strip whose buttons all route to ClickHandler, and resizelibmenu keeps that
' popup within the screen height. First-run preferences, a check for other databases and the start
' guide are run once, from the Shown event.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class MDIMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbLibSongs As System.Windows.Forms.ToolStripDropDownButton
    ''' <summary>
    ''' Popup host for tsLib; createLibMenu fills it, resizelibmenu caps its size, and
    ''' tsbLibSongs_Click and ClickHandler show and hide it.
    ''' </summary>
    Friend WithEvents popuplib As Syncfusion.Windows.Forms.PopupControlContainer
    Friend WithEvents tsLib As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' Menu item whose visibility follows the user's UseBible setting, refreshed after preferences
    ''' are accepted with OK.
    ''' </summary>
    Friend WithEvents tsmWR As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Set on the first Shown event so the start-up sequence in MDIMain_Shown never runs twice.
    ''' </summary>
    Private mbloaded As Boolean = False
    Private mbFirst As Boolean = True
    Private imageCount As Integer = 0
    Private mbCheckingUpdate As Boolean = False
    Public mbgetupdate As Boolean = False
    Public mbCancelClose As Boolean = False
    ''' <summary>
    ''' Set True at the start of each non-minimised resize and cleared only after the SelectSong
    ''' branch completes, so it stays True when no SelectSong child is active, when the window is
    ''' under 370 pixels high, or when that branch throws.
    ''' </summary>
    Public mbresized As Boolean = False
    Private m_ChildFormNumber As Integer = 0

    ''' <summary>
    ''' Scans every installed font family and returns True on the first name that matches; returns
    ''' False when the loop ends without a match.
    ''' </summary>
    Private Function FontInstalled() As Boolean
        Dim objFonts As New System.Drawing.Text.InstalledFontCollection
        For Each FontFamily As System.Drawing.FontFamily In objFonts.Families
            If FontFamily.Name = "Andale Mono" Then
                Return True
            End If
        Next
        Return False
    End Function
    Private Sub ShortcutKeysInFullScreenModeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShortcutKeysInFullScreenModeToolStripMenuItem.Click
        ' Chooses the shortcut-key help resource by the user's language; any language other than
        ' French or German falls back to the default resource.
        Select Case GlobalVar.CurrentUser.UserLanguage
            Case "French"
                callhelp.specialhelp("", My.Resources.ShortcutKeys_fr, "", "", False)
            Case "German"
                callhelp.specialhelp("", My.Resources.ShortcutKeysde, "", "", False)
            Case Else
                callhelp.specialhelp("", My.Resources.ShortcutKeys, "", "", False)
        End Select
    End Sub

    Private Sub ToolStripButtonEdit_Click(sender As Object, e As EventArgs) Handles ToolStripButtonEdit.Click
        Dim frmAct As Form
        frmAct = Me.ActiveMdiChild
        ' Edit only applies when the active child is the song selection window; with no child, or
        ' any other child, the click does nothing.
        If Not (frmAct Is Nothing) Then
            If frmAct.Name = "SelectSong" Then
                Dim frmSel As SelectSong
                ' Implicit conversion from Form; it relies on a child named SelectSong really
                ' being of type SelectSong.
                frmSel = frmAct
                frmSel.EditSong()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Menu counterpart of ToolStripButtonEdit_Click, with the same active-child check.
    ''' </summary>
    Private Sub EditSongToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditSongToolStripMenuItem.Click

        Dim frmAct As Form
        frmAct = Me.ActiveMdiChild
        If Not (frmAct Is Nothing) Then
            If frmAct.Name = "SelectSong" Then
                Dim frmSel As SelectSong
                frmSel = frmAct
                frmSel.EditSong()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same active-child check as the edit handlers, but asks the selection window to create a
    ''' duplicate of its song.
    ''' </summary>
    Private Sub DuplicateSong_Click(sender As Object, e As EventArgs) Handles DuplicateSong.Click
        Dim frmAct As Form
        frmAct = Me.ActiveMdiChild
        If Not (frmAct Is Nothing) Then
            If frmAct.Name = "SelectSong" Then
                Dim frmSel As SelectSong
                frmSel = frmAct
                frmSel.CreateDuplicate()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same active-child check; deletion itself is started by the selection window's
    ''' startDeleteSong.
    ''' </summary>
    Private Sub DeleteSongMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteSongMenuItem.Click
        Dim frmAct As Form
        frmAct = Me.ActiveMdiChild
        If Not (frmAct Is Nothing) Then
            If frmAct.Name = "SelectSong" Then
                Dim frmSel As SelectSong
                frmSel = frmAct
                frmSel.startDeleteSong()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the caller must not go ahead, because the user cancelled or a child is
    ''' still open after the close attempt. Returns False when no child was active or every child
    ''' closed.
    ''' </summary>
    Private Function IsChildWindowOpen() As Boolean
        ' Check that no child windows are open
        If Not (Me.ActiveMdiChild Is Nothing) Then
            ' Another MDI form is open
            If (GlobalVar.showInfoMessage(LanguageStrings.getLangMessage("The Select Song window will be closed before performing this operation.") + vbCrLf + LanguageStrings.getLangMessage("Press OK to let VeldaRa close the window."), LanguageStrings.getLangMessage("Close Active windows"), "OK", LanguageStrings.getLangString("Cancel")) = Windows.Forms.DialogResult.OK) Then
                ' Each child is closed in turn, and DoEvents lets its close processing finish
                ' before the next one; a child that cancels its own close stays in MdiChildren and
                ' makes the function return True.
                For Each child As Form In Me.MdiChildren
                    child.Close()
                    System.Windows.Forms.Application.DoEvents()
                Next
                If Me.MdiChildren.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Every maintenance dialog below is shown only when IsChildWindowOpen returns False, so no
    ''' child window is open while it runs.
    ''' </summary>
    Private Sub BackupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackupToolStripMenuItem.Click
        If Not (IsChildWindowOpen()) Then
            Backupnew.ShowDialog()
        End If
    End Sub

    Private Sub RestoreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestoreToolStripMenuItem.Click
        If Not (IsChildWindowOpen()) Then
            Restorenew.ShowDialog()
        End If
    End Sub

    Private Sub ExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToolStripMenuItem.Click
        If Not (IsChildWindowOpen()) Then
            Dim frmEx As New Export
            frmEx.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Import is a two-step flow: the zip dialog must return OK before the shared frmImp dialog
    ''' opens, and only OK from both reloads all songs.
    ''' </summary>
    Private Sub ImportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportToolStripMenuItem.Click
        If Not (IsChildWindowOpen()) Then
            Dim frmInp As New ImportPMzip
            frmInp.ShowDialog()
            If frmInp.DialogResult = Windows.Forms.DialogResult.OK Then
                ' Load data
                GlobalVar.frmImp.ShowDialog()
                If GlobalVar.frmImp.DialogResult = Windows.Forms.DialogResult.OK Then
                    OpenAllSongs()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The refresh flags are cleared before the dialog opens, so RefreshSongs acts only on values
    ''' set after this point and not on those left by an earlier dialog.
    ''' </summary>
    Private Sub tsmWR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmWR.Click
        gRefreshSongs = False
        gRefreshPLs = False
        WRlogin.Owner = Me
        WRlogin.ShowDialog()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Show Start Guide from Help menu
    ''' </summary>
    Private Sub ShowStartGuide()
        ' The guide is disposed once its result is read; the user's StartMenu choice then decides
        ' the next action, where 0 or any value above 5 does nothing.
        Dim frmStart As New StartGuide
        frmStart.ShowDialog()
        Dim DRes As DialogResult = frmStart.DialogResult
        frmStart.Dispose()
        If DRes = Windows.Forms.DialogResult.OK Then
            Select Case GlobalVar.CurrentUser.StartMenu
                Case 0
                    Exit Sub
                Case 1
                    DisplayAllTitles()
                    ' After the title list is displayed, focus is moved to the selection window's
                    ' title box so the user can type straight away.
                    SelectSong.tbtitles.Focus()
                Case 2
                    OpenSongEditor()
                Case 3
                    openPlaylist()
                Case 4
                    ImportPL()
                Case 5
                    RedeemaVoucher()
                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Redraws the music display only when a song is loaded. In playlist mode it redraws only when
    ''' the playlist song's default display is 1; otherwise only when the song's current display is
    ''' 1.
    ''' </summary>
    Private Sub changeMusiccol()
        ' Change display to suit Music Column
        ' Called when image color toggled and for Background and/or Text colour change when 32-bit
        Dim frmAct As Form
        frmAct = Me.ActiveMdiChild
        If Not (frmAct Is Nothing) Then
            ' Any exception here is swallowed without a message, unlike the other refresh helpers,
            ' which show it.
            Try
                Select Case frmAct.Name
                    Case "SelectSong"
                        If CType(frmAct, SelectSong).curSong IsNot Nothing Then ' 1.2.22
                            If CType(frmAct, SelectSong).mbPlaylist Then
                                If CType(frmAct, SelectSong).curPLSong.PLdefaultDisplay = 1 Then CType(frmAct, SelectSong).DisplayPlaylistSong() ' 1.2.16
                            Else
                                If CType(frmAct, SelectSong).curSong.curDisplay = 1 Then
                                    CType(frmAct, SelectSong).DisplayImages(CType(frmAct, SelectSong).curSong)
                                End If
                            End If
                        End If
                    Case Else
                End Select
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only the song selection window is refreshed for a new language, by re-running setSong; other
    ''' child types are left as they are.
    ''' </summary>
    Private Sub changeVisibleLanguage()
        '*** Dynamically change language for all open Windows
        Dim frmAct As Form
        frmAct = Me.ActiveMdiChild
        If Not (frmAct Is Nothing) Then
            Try
                Select Case frmAct.Name
                    Case "SelectSong"
                        Dim frmSelSong As SelectSong
                        frmSelSong = frmAct
                        frmSelSong.setSong()
                    Case Else
                End Select

            Catch ex As Exception
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' bVal, pbackCol and pScorecol are the music-colour flag, background and text colour captured
    ''' before the preferences dialog opened; they are compared with the new values to choose what
    ''' to redraw.
    ''' </summary>
    Private Sub ChangeVisibleColours(ByVal bVal As Boolean, ByVal pbackCol As System.Drawing.Color, ByVal pScorecol As System.Drawing.Color)
        '*** Dynamically change colour for all open Windows
        Dim frmAct As Form
        frmAct = Me.ActiveMdiChild
        If Not (frmAct Is Nothing) Then
            Try
                Select Case frmAct.Name
                    Case "SelectSong"
                        ' Check to see if music column change
                        If CType(frmAct, SelectSong).rtbSong.Text <> "" Then
                            GlobalVar.setColour(CType(frmAct, SelectSong).rtbSong, CType(frmAct, SelectSong).curSong)
                        End If
                        ' When the current display is not 1, only the image panel's background and
                        ' the chord drawing are refreshed.
                        If CType(frmAct, SelectSong).intCurDisplay <> 1 Then
                            Dim frmSelSong As SelectSong
                            frmSelSong = frmAct
                            frmSelSong.pnlDisplayImg.BackColor = GlobalVar.CurrentUser.userRTFColour.BackColour
                            Call frmSelSong.drawChords(frmSelSong.curChordsheet) ' 1.2.20
                        Else
                            ' The music-colour setting was toggled: switching it on recolours the
                            ' display black on white, while switching it off redisplays the music
                            ' of the current playlist song or song.
                            If GlobalVar.CurrentUser.MusicColour <> bVal Then
                                If GlobalVar.CurrentUser.MusicColour Then
                                    CType(frmAct, SelectSong).ChangeBackColour(True, Color.Black, Color.White)
                                Else
                                    If Not CType(frmAct, SelectSong).curSong Is Nothing Then ' 1.2.25
                                        ' Redisplay Music
                                        If CType(frmAct, SelectSong).mbPlaylist Then
                                            CType(frmAct, SelectSong).DisplayPlaylistSong()
                                        Else
                                            CType(frmAct, SelectSong).DisplayImages(CType(frmAct, SelectSong).curSong)
                                        End If
                                    End If
                                End If
                            ElseIf (GlobalVar.CurrentUser.userRTFColour.BackColour <> pbackCol Or GlobalVar.CurrentUser.userRTFColour.Textcol <> pScorecol) Then
                                ' Backgound/Music Ink Color change
                                If GlobalVar.CurrentUser.MusicColour Then
                                    If Not CType(frmAct, SelectSong).curSong Is Nothing Then ' 1.2.25
                                        ' Redisplay Music
                                        If CType(frmAct, SelectSong).mbPlaylist Then
                                            CType(frmAct, SelectSong).DisplayPlaylistSong()
                                        Else
                                            CType(frmAct, SelectSong).DisplayImages(CType(frmAct, SelectSong).curSong)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ' The song editor just has its chord text recoloured from its song being
                    ' edited.
                    Case "SongEditor"
                        GlobalVar.setColour(CType(frmAct, SongEditor).pnlChords.rtbSong, CType(frmAct, SongEditor).maintSong)
                    Case Else

                End Select

            Catch ex As Exception
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A font change only resizes the chord sheet of the selection window, and only when the sheet
    ''' holds text.
    ''' </summary>
    Private Sub changeFont()
        '*** Dynamically change font for all open Windows
        Dim frmAct As Form
        frmAct = Me.ActiveMdiChild
        If Not (frmAct Is Nothing) Then
            Try
                Select Case frmAct.Name
                    Case "SelectSong"
                        ' Resize chord sheet text box and redraw chords
                        If CType(frmAct, SelectSong).rtbSong.Text <> "" Then ' 1.2.17
                            Call CType(frmAct, SelectSong).ResizeChordSheet()
                        End If
                    Case Else
                End Select
            Catch ex As Exception
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The tempo toolbar button and menu item share ToolsMenu option 5.
    ''' </summary>
    Private Sub tsbTempo_Click(sender As Object, e As EventArgs) Handles tsbTempo.Click
        ToolsMenu(5)
    End Sub
    Private Sub mnuTempo_Click(sender As Object, e As EventArgs) Handles mnuTempo.Click
        ToolsMenu(5)
    End Sub

    ''' <summary>
    ''' checkpicfolder runs first; the pictures dialog opens only if the picture folder exists
    ''' afterwards.
    ''' </summary>
    Private Sub PicturesMenuItem_Click(sender As Object, e As EventArgs) Handles PicturesMenuItem.Click
        If Not (IsChildWindowOpen()) Then
            checkpicfolder()
            If My.Computer.FileSystem.DirectoryExists(GlobalVar.picFolder) Then
                Pictures.ShowDialog()
            End If
        End If
    End Sub

    Private Sub tsmiRpt_Click(sender As Object, e As EventArgs) Handles tsmiRpt.Click
        Dim frmRpt As New RptSongs
        frmRpt.ShowDialog()
    End Sub

    ''' <summary>
    ''' Unlike the menu version, exceptions from the toolbar reports button are swallowed.
    ''' </summary>
    Private Sub tsbReports_Click(sender As Object, e As EventArgs) Handles tsbReports.Click
        Try
            Dim frmRpt As New RptSongs
            frmRpt.ShowDialog()
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every change flag is cleared before the dialog opens, so after OK each flag reflects only
    ''' what this dialog session changed.
    ''' </summary>
    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        GlobalVar.gChgColours = False
        GlobalVar.gChgPaging = False
        GlobalVar.gChgPL = False
        GlobalVar.gChgTempo = False
        GlobalVar.gChgStartUp = False
        GlobalVar.gChgFont = False
        ' Change any open MDI Windows containing selects to reflect colour change
        Dim bOrCol As Boolean = GlobalVar.CurrentUser.MusicColour
        Dim BackCol As System.Drawing.Color = GlobalVar.CurrentUser.userRTFColour.BackColour
        Dim scorecol As System.Drawing.Color = GlobalVar.CurrentUser.userRTFColour.Textcol
        myPreferences.ShowDialog()
        If myPreferences.DialogResult = Windows.Forms.DialogResult.OK Then
            If GlobalVar.gLangChanged Then
                ' Dynamically change language
                GlobalVar.curSongs = New Collection
                changeVisibleLanguage()
                GlobalVar.gLangChanged = False
            End If
            If GlobalVar.gChgColours Then
                GlobalVar.CurrentUser.userRTFColour = GlobalVar.chgColour
                GlobalVar.CurrentUser.PrintColour = GlobalVar.chgPrintColour ' 1.2.10
                With GlobalVar.CurrentUser
                    ' Builds two RTF colour tables. The leading semicolon leaves entry 0 as the
                    ' default colour, and entries 1 and 2 hold the chord and text colours in
                    ' opposite orders in the two strings.
                    .DefaultColour_1 = "{\colortbl ;" + .userRTFColour.ChordColour + ";" + .userRTFColour.textColour + ";}"
                    .DefaultColour_2 = "{\colortbl ;" + .userRTFColour.textColour + ";" + .userRTFColour.ChordColour + ";}" ' 1.2.19
                    .setUserSettings() ' Update User settings
                End With
                ' When colours changed, a font change takes priority and ChangeVisibleColours is
                ' not called.
                If GlobalVar.gChgFont Then ' 1.2.25
                    ' Change font
                    changeFont()
                Else
                    ChangeVisibleColours(bOrCol, BackCol, scorecol)
                End If
            Else
                ' Check to see if music column change
                If (GlobalVar.gChgFont) Then ' 1.2.25
                    ' Change font
                    changeFont()
                End If
                ' Without a colour-table change, the music column is still redrawn if the
                ' music-colour toggle or the background colour differs from before the dialog.
                If bOrCol <> GlobalVar.CurrentUser.MusicColour Or BackCol <> GlobalVar.CurrentUser.userRTFColour.BackColour Then
                    changeMusiccol()
                End If
            End If
            ' 1.2.36 3.4 Chinese Support
            If GlobalVar.CurrentUser.UseBible Then
                tsmWR.Visible = True
            Else
                tsmWR.Visible = False
            End If

        End If
    End Sub

    Private Sub StartupGuideToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StartupGuideToolStripMenuItem.Click
        ShowStartGuide()
    End Sub

    Private Sub tsmStartup_Click(sender As Object, e As EventArgs) Handles tsmStartup.Click
        ShowStartGuide()
    End Sub


    Private Sub MDIMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Resizing is ignored while minimised or while the application is closing down.
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If
        If gClosingDown Then Exit Sub
        ' Re-fits the library popup first, since its available height depends on the window
        ' position.
        resizelibmenu() ' 1.2.27
        mbresized = True
        ' Check select screen loaded
        Dim frmAct As Form
        frmAct = Me.ActiveMdiChild
        Try
            If Not (frmAct Is Nothing) Then
                If frmAct.Name = "SelectSong" Then
                    Dim frmSel As SelectSong
                    frmSel = frmAct
                    ' Orientation handling is skipped below 370 pixels of height, and mbresized
                    ' then stays True.
                    If Me.Height < 370 Then
                        Exit Sub
                    End If
                    If frmSel.WindowState = FormWindowState.Maximized Then
                        Try
                            ' Width below height counts as portrait; for example 800 by 1200 sets
                            ' mbOrientationchanged. checkwinkeys runs only when the flag actually
                            ' flips, not on every resize.
                            If Me.Width < Me.Height Then
                                If (frmSel.mbOrientationchanged = False) Then
                                    frmSel.mbOrientationchanged = True
                                    frmSel.checkwinkeys()
                                End If
                            Else
                                If (frmSel.mbOrientationchanged) Then
                                    frmSel.mbOrientationchanged = False
                                    frmSel.checkwinkeys()
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If

                    mbresized = False
                    frmSel = Nothing
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MDIMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Don't do this more than once
        If mbloaded Then Exit Sub
        Try
            mbloaded = True
            ' mbFirst is reset to True on the one Shown pass that gets past the mbloaded guard.
            mbFirst = True
            gbOtherExists = False ' 1.2.19
            StatusStrip.Items(1).Text = "Initialising settings ..."
            SetStatus()
            Dim bPrefSet As Boolean = False
            ' First-run setup: if quick preferences are cancelled the full preferences dialog
            ' opens instead, and the flag is saved either way so later start-ups skip this step.
            If GlobalVar.CurrentUser.setpref = False Then
                '1.2.6
                bPrefSet = True
                QuickPrefs.ShowDialog()
                If QuickPrefs.DialogResult = Windows.Forms.DialogResult.Cancel Then
                    myPreferences.ShowDialog()
                End If
                GlobalVar.CurrentUser.setpref = True
                GlobalVar.CurrentUser.saveSetPref()
            End If
            With GlobalVar.CurrentUser
                ' A stored EuroInd of 4 is reset to 0 and saved on every start-up.
                If .EuroInd = 4 Then .EuroInd = 0 : .saveLanguage()
            End With
            ' The search for other databases runs only on the start-up that showed first-run
            ' preferences.
            If bPrefSet Then
                ' Check for earlier 32 bit VeldaRa Versions
                Me.Cursor = Cursors.WaitCursor
                Dim waitForm As New frmWait
                waitForm.lblwait.Text = LanguageStrings.getLangMessage("Please wait ...")
                waitForm.FormBorderStyle = FormBorderStyle.FixedSingle
                waitForm.TopMost = True
                waitForm.StartPosition = FormStartPosition.CenterScreen
                ' The wait form is shown and painted by DoEvents before the blocking check starts;
                ' Finally closes it and restores the cursor even if the check throws.
                waitForm.Show()
                Application.DoEvents()
                Try
                    checkOtherVersions.checkOtherPMs()
                Finally
                    Me.Cursor = Cursors.Default
                    waitForm.Close()
                End Try
                If gbOtherExists Then
                    Dim myres As Microsoft.VisualBasic.MsgBoxResult = MsgBox("VeldaRa Professional has detected other VeldaRa databases on this computer" & vbCrLf & "Do you want to import your songs to this version?" & vbCrLf & vbCrLf & "You can choose which songs to import.", MsgBoxStyle.YesNo, "Import from other versions")
                    If myres = MsgBoxResult.Yes Then
                        ' Accepting the import runs restorePrev and leaves at once, so the start
                        ' guide is not shown on that start-up.
                        restorePrev()
                        Exit Sub
                    End If
                End If
            End If
            If GlobalVar.CurrentUser.ShowStartMenu() Then
                ShowStartGuide()
            End If
        Catch ex As Exception
            ' Any start-up failure is shown in the status bar instead of a dialog.
            StatusStrip.Items(1).Text = ex.Message
        End Try
    End Sub

    Private Sub tsmTutorials_Click(sender As Object, e As EventArgs) Handles tsmTutorials.Click
        ' Open Help site
        goLink("https://helpdesk.example/hc/en-gb/sections/201254071-VeldaRa-Professional-and-Essentials")
    End Sub

    ''' <summary>
    ''' Process.Start hands the address to the shell, which opens the default browser; a failure is
    ''' reported in a message that includes the exception text.
    ''' </summary>
    Private Sub goLink(strurl As String) ' 1.2.23
        Try
            Diagnostics.Process.Start(strurl)
        Catch ex As System.Exception
            GlobalVar.ShowMessageBox(LanguageStrings.getLangWebMsg("Cannot open web page. Make sure you are connected to the internet.") + Chr(13) + LanguageStrings.getLangMessage("Error: ") + ex.Message, LanguageStrings.getLangWebMsg("Cannot open web page"), "OK", "")
        End Try
    End Sub
    ''' <summary>
    ''' Closes the active child; any exception, including the one raised when no child is active, is
    ''' swallowed.
    ''' </summary>
    Private Sub tsbCancel_Click(sender As Object, e As EventArgs) Handles tsbCancel.Click
        Dim frmAct As Form = Me.ActiveMdiChild
        Try
            frmAct.Close()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub tsmRestorePrev_Click(sender As Object, e As EventArgs) Handles tsmRestorePrev.Click
        restorePrev()
    End Sub

    ''' <summary>
    ''' Same two-step flow as the zip import, but starts with the external-import dialog; it is also
    ''' reached from the start-up offer in MDIMain_Shown.
    ''' </summary>
    Private Sub restorePrev()
        If Not (IsChildWindowOpen()) Then
            Dim frmInp As New ImportfromExternal2
            frmInp.ShowDialog()
            If frmInp.DialogResult = Windows.Forms.DialogResult.OK Then
                ' Load data
                GlobalVar.frmImp.ShowDialog()
                If GlobalVar.frmImp.DialogResult = Windows.Forms.DialogResult.OK Then
                    OpenAllSongs()
                End If
            End If
        End If
    End Sub

    Private Sub tsbAnnotations_Click(sender As Object, e As EventArgs) Handles tsbAnnotations.Click
        Dim frmAct As Form = Me.ActiveMdiChild
        If Not (frmAct Is Nothing) Then
            If frmAct.Name = "SelectSong" Then
                Dim frmSel As SelectSong = frmAct
                frmSel.ActivateAnnotationsClick()
            End If
        End If
    End Sub

    Private Sub tsbMagnify_Click(sender As Object, e As EventArgs) Handles tsbMagnify.Click
        Dim frmAct As Form = Me.ActiveMdiChild
        If Not (frmAct Is Nothing) Then
            If frmAct.Name = "SelectSong" Then
                Dim frmSel As SelectSong = frmAct
                ' Passes the toolbar button's checked state on, so the magnifier follows the
                ' button.
                frmSel.setMagnifier(tsbMagnify.Checked)
            End If
        End If
    End Sub

    Private Sub tsmTouch_Click(sender As Object, e As EventArgs) Handles tsmTouch.Click
        Dim frmTc As New frmTouchAreas
        frmTc.ShowDialog()
    End Sub

    Private Sub tsmVersions_Click(sender As Object, e As EventArgs) Handles tsmVersions.Click
        goLink("https://vendor.example/Support/Version-History-Professional")
    End Sub

    Private Sub tsmAuthors_Click(sender As Object, e As EventArgs) Handles tsmAuthors.Click
        If Not (IsChildWindowOpen()) Then
            Dim frmAuth As New ManageAuthors
            frmAuth.ShowDialog()
        End If
    End Sub

    Private Sub tsbBox_Click(sender As Object, e As EventArgs) Handles tsbBox.Click
        Dim frmBox As New PMboxIntegration
        gRefreshPLs = False
        gRefreshSongs = False
        frmBox.ShowDialog()
    End Sub

    Private Sub RedeemaVoucher()
        Dim frmV As New RedeemVoucher
        frmV.ShowDialog()
        ' Cloud data is refreshed only when the voucher dialog returns OK and set gVoucherAction;
        ' the flag is cleared first so it is used only once.
        If frmV.DialogResult = Windows.Forms.DialogResult.OK And GlobalVar.gVoucherAction Then
            GlobalVar.gVoucherAction = False
            Dim frmbox As New PMboxIntegration
            gRefreshPLs = False
            gRefreshSongs = False
            frmbox.ShowDialog() ' Refresh clould data
        End If
    End Sub
    ''' <summary>
    ''' Does nothing unless the active child is the selection window. Playlists refresh when
    ''' gRefreshPLs is set; gRefreshSongs triggers a full reload of songs and playlists.
    ''' </summary>
    Public Sub RefreshSongs(ByVal strTitle As String) ' 1.2.27
        Dim frmAct As Form = Me.ActiveMdiChild
        If Not (frmAct Is Nothing) Then
            If frmAct.Name = "SelectSong" Then
                ' Refresh open Select form after an import
                If gRefreshPLs Then
                    CType(frmAct, SelectSong).refreshPlaylists()
                End If
                If gRefreshSongs Then
                    With CType(frmAct, SelectSong)
                        ' Empties the cached song collection so RefreshData reloads from the data
                        ' source.
                        curSongs = New Collection ' Empty the current set of songs
                        .RefreshData()
                        .refreshPlaylists()
                        ' Tabs 1 and 2 are switched back to tab 0, and the first radio button is
                        ' checked to return to the first data row.
                        If .tcSongs.SelectedIndex = 1 Or .tcSongs.SelectedIndex = 2 Then .tcSongs.SelectedIndex = 0
                        If Not .RadioButton1.Checked Then
                            .RadioButton1.Checked = True ' Reposition to first data row
                        End If
                        AutoComplete = True ' 1.2.27
                        ' An empty title leaves the title box unchanged; a non-empty one is placed
                        ' in it before the box gets focus.
                        If (strTitle <> "") Then ' 1.2.27
                            .tbtitles.Text = strTitle
                        End If
                        .tbtitles.Focus() '1.2.27
                        .mbShown = True
                    End With
                End If
            End If
        End If
    End Sub

    Private Sub tsbStore_Click(sender As Object, e As EventArgs) Handles tsbStore.Click
        ' Open VeldaRa Store
        pmStore.ShowDialog()
    End Sub

    Private Sub mnuCatMaint_Click(sender As Object, e As EventArgs) Handles TopicsToolStripMenuItem.Click
        If Not (IsChildWindowOpen()) Then
            Dim frmCat As New ManageCats2
            frmCat.Text = LanguageStrings.getLangLibMsg("Manage Categories")
            frmCat.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the library popup from scratch: index 0 is "All Songs", and indexes 1 to Count read
    ''' the 1-based library collection.
    ''' </summary>
    Public Sub createLibMenu()
        Dim i As Integer
        Dim mnu1 As ToolStripButton
        tsLib.Items.Clear()
        ' Undocked here so the strip can size itself; resizelibmenu docks it to the top again when
        ' it is too tall for the screen.
        tsLib.Dock = DockStyle.None
        popuplib.AutoSize = True
        Dim blib As Boolean = False
        For i = 0 To GlobalVar.colLibraries.Count
            mnu1 = New ToolStripButton("", My.Resources.empty24)
            mnu1.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            mnu1.TextImageRelation = TextImageRelation.ImageBeforeText
            mnu1.ImageAlign = ContentAlignment.MiddleLeft
            mnu1.ImageScaling = ToolStripItemImageScaling.None
            mnu1.TextAlign = ContentAlignment.MiddleLeft
            If i = 0 Then
                mnu1.Text = LanguageStrings.getLangString("All Songs")
            Else
                ' The button text is the library name, which ClickHandler later reads back as the
                ' library to select.
                mnu1.Text = GlobalVar.colLibraries.Item(i).ToString
                ' blib records whether the saved current library is still in the list; the "All
                ' Songs" entry never sets it.
                If GlobalVar.CurrentUser.currentLibrary = GlobalVar.colLibraries.Item(i).ToString Then
                    blib = True
                End If
            End If
            ' Every button shares ClickHandler; clearing the items first stops old buttons from
            ' staying in the strip.
            AddHandler mnu1.Click, AddressOf ClickHandler
            tsLib.Items.Add(mnu1)
            ' A separator follows "All Songs" only when at least one library exists.
            If i = 0 And GlobalVar.colLibraries.Count > 0 Then
                ' Add Separator
                Dim mnusep As New ToolStripSeparator
                tsLib.Items.Add(mnusep)
            End If
        Next
        resizelibmenu()
        ' An unknown current library, or "All Songs", is reset to "All Songs" and saved.
        If Not blib Then
            ' Reset
            GlobalVar.CurrentUser.currentLibrary = LanguageStrings.getLangString("All Songs") ' 1.2.27
            GlobalVar.CurrentUser.setLibrary()
        End If
        ' Names longer than 12 characters are cut to 10 plus "..". For example, "Christmas Carols"
        ' (16) becomes "Christmas ..", while a 12-character name is shown in full.
        If GlobalVar.CurrentUser.currentLibrary.Length > 12 Then
            tsbLibSongs.Text = Mid(GlobalVar.CurrentUser.currentLibrary.ToString, 1, 10) + ".."
        Else
            tsbLibSongs.Text = GlobalVar.CurrentUser.currentLibrary.ToString
        End If
    End Sub

    Private Sub resizelibmenu()
        ' 1.2.27
        ' Resize menu if exceeds screen height
        Try
            ' An open popup is hidden first so it is not resized while on screen.
            If popuplib.IsShowing Then popuplib.HidePopup()
        Catch ex As System.Exception

        End Try
        Dim screenHeight As Integer = Screen.PrimaryScreen.WorkingArea.Height
        popuplib.AutoSize = True
        Dim p As Point = Me.ToolStripMain.PointToScreen(Point.Empty)
        ' mPoint is the screen Y just below the main toolbar plus a 20-pixel margin. For a toolbar
        ' at Y 30 and 50 high it is 100, leaving 940 pixels on a 1040-pixel working area.
        Dim mPoint As Integer = p.Y + Me.ToolStripMain.Height + 20
        Try

            ' Only when the strip is taller than the space left is the popup fixed to that height.
            ' It is widened by the scroll bar width plus 24 and the strip docked to the top;
            ' otherwise it keeps auto-sizing.
            If tsLib.Height > screenHeight - mPoint Then
                Dim mScrWidth As Integer = popuplib.Width + SystemInformation.VerticalScrollBarWidth + 24
                popuplib.AutoSize = False
                popuplib.Height = screenHeight - mPoint
                popuplib.Width = mScrWidth
                tsLib.Dock = DockStyle.Top
            End If
        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks from every library button built by createLibMenu; the sender's text becomes
    ''' the new current library.
    ''' </summary>
    Public Sub ClickHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Change library
        popuplib.HidePopup()
        Try
            Dim frmAct As Form = Me.ActiveMdiChild
            If Not (frmAct Is Nothing) Then
                If frmAct.Name = "SelectSong" Then
                    ' Choosing the library already shown in an active selection window does
                    ' nothing; without that window it is reselected and the titles are displayed.
                    If GlobalVar.CurrentUser.currentLibrary = CType(sender, ToolStripButton).Text Then
                        Exit Sub
                    End If
                End If
            End If
            GlobalVar.CurrentUser.currentLibrary = CType(sender, ToolStripButton).Text
            GlobalVar.CurrentUser.setLibrary()
            ' gChgLib stays True while the titles are displayed and DoEvents runs, and is cleared
            ' only afterwards.
            gChgLib = True
            DisplayAllTitles()
            System.Windows.Forms.Application.DoEvents()
            gChgLib = False
            ' Same 12-character truncation as createLibMenu, applied to the toolbar caption.
            If GlobalVar.CurrentUser.currentLibrary.Length > 12 Then
                tsbLibSongs.Text = Mid(GlobalVar.CurrentUser.currentLibrary.ToString, 1, 10) + ".."
            Else
                tsbLibSongs.Text = GlobalVar.CurrentUser.currentLibrary.ToString
            End If
        Catch ex As Exception
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try

    End Sub

    Private Sub tsbManageLibs_Click(sender As Object, e As EventArgs) Handles tsbManageLibs.Click
        openManageLibs()
    End Sub

    Private Sub LibrariesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LibrariesToolStripMenuItem.Click
        openManageLibs()
    End Sub
    Private Sub openManageLibs()
        If Not (IsChildWindowOpen()) Then
            Dim frmMlib As New ManageLibraries
            ' The caption is set to a fixed English text, unlike the categories dialog, which uses
            ' a translated one.
            frmMlib.Text = "Manage Libraries"
            frmMlib.ShowDialog()
        End If
    End Sub

    Private Sub tsbLibSongs_Click(sender As Object, e As EventArgs) Handles tsbLibSongs.Click
        ' With no libraries defined there is no popup: the button opens all songs unless the
        ' selection window is already active.
        If GlobalVar.colLibraries.Count = 0 Then
            Dim frmAct As Form = Me.ActiveMdiChild
            If frmAct Is Nothing OrElse frmAct.Name <> "SelectSong" Then
                ' Open all songs and playlists
                OpenAllSongs()
            End If
            Exit Sub
        End If
        Dim p As Point = Me.ToolStripMain.PointToScreen(Point.Empty)
        ' Shows the popup just below the main toolbar, 10 pixels in from its left edge, then
        ' focuses the strip for keyboard use.
        popuplib.ShowPopup(New Point(p.X + 10, p.Y + Me.ToolStripMain.Height))
        tsLib.Focus()

    End Sub

End Class
