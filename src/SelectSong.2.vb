' Partial code of the song selection form that reacts to activation, closing, key presses and
' reshaping. Activated refreshes the window icon and the MDI parent's toolbar unless FormClosing
' has already set mbclosing. FormClosing saves splitter positions and may ask to save a changed
' playlist, which can cancel the close. FormClosed then releases images and resets the shared
' loaded flags. KeyDown either pages the displayed song or moves the selection in the active list.
' checkwinkeys holds back reshaping for a few calls after a Windows key press, then calls
' reshapeCtls, changeSplitterPositions and resizeDisplay in that order.
Imports System.IO
Imports System.Deployment.Application
Imports System.EventArgs
Imports VistaDB
Imports VistaDB.Provider
Imports System.Drawing.Imaging
Imports GdPicture14

Partial Public Class SelectSong

    Inherits Form

#Region " Windows Form Designer generated code "


    Private intPortrait As Integer = 310
    Private intLandscape As Integer = 215
    Dim mbSplitterResized As Boolean = False
    Dim WithEvents backgroundWorker1 As System.ComponentModel.BackgroundWorker
    Public mbdModeChanged As Boolean = False
    Private nonMelody As Boolean = False
    Public mbFirst As Boolean = True
    Dim frmNotes As New SongNotes
    Dim mbCustomCursor As Boolean = False
    Dim imgCount As Integer = 0
    Public curImage As Integer = 1
    Dim imgToPage As Integer = 1
    Private mbDown As Boolean = True
    Public mbMusic As Boolean = False
    Public mbBoth As Boolean = False
    Dim mbget As Boolean = False
    Private intSel As Integer = 0
    Private intPL As Integer = 0
    Private intSearch As Integer = 0
    Private intIndex As Integer = 0
    Public mbShown As Boolean = False
    Private intTopic As Integer = 0
    ''' <summary>
    ''' Set at the end of FormClosing once the close has not been cancelled; Activated does nothing
    ''' while it is True.
    ''' </summary>
    Dim mbclosing As Boolean = False
    Public strinfo As String = ""
    Public mbAnnotate As Boolean = False
    Private mbloadAnnots As Boolean = True
    Public fScreenLoaded As Boolean = False
    Private pValid As Boolean = True
    Private pTopics As Song.SongTopics = New Song.SongTopics(0)
    Private pAuthors As Authors = New Authors
    Private pBiblerefs As Song.SongBiblerefs = New Song.SongBiblerefs(0)
    Private strNotes As String = ""
    Private pAudioPath As String = ""
    Private mbSuccess As Boolean = False
    Public mbEditTags As Boolean = False
    Private pLibraries As Libraries = New Libraries
    Private mbCleared As Boolean = False

    'make DragDrop visible affects
    Private mbBWProcessing As Boolean = False
    Private mbBWCancelled As Boolean = False
    Private mbShowFirst As Boolean = True
    Public intDispType As Integer = 0
    Private mbchg As Boolean = False
#End Region

#Region " Code Added "

    ''' <summary>
    ''' Keeps splitter distances from being written twice; it only becomes True when the save ran
    ''' without an exception.
    ''' </summary>
    Private pSavedSplitters As Boolean = False
    Private afterDropDown As Boolean = False
    Public mbOrientationchanged As Boolean = False
    ''' <summary>
    ''' True while checkwinkeys reshapes the controls and moves the splitters, and cleared before
    ''' resizeDisplay runs.
    ''' </summary>
    Dim insideResize As Boolean = False
    ''' <summary>
    ''' Set by the first LWin or RWin press while GlobalVar.gSongSelectFirst is True; any other key
    ''' clears it, and checkwinkeys uses it to skip reshaping.
    ''' </summary>
    Public mbWinKeysUsed As Boolean = False
    ''' <summary>
    ''' Counts the checkwinkeys calls skipped after a Windows key press; it is reset to 0 on the
    ''' third call.
    ''' </summary>
    Dim intResized As Integer = 0
    Dim mbAddToPlaylist As Boolean = False
    ''' <summary>
    ''' Records that the current Icon is a copy made in Activated, so that copy may be disposed when
    ''' it is replaced.
    ''' </summary>
    Private mbIconCopied As Boolean = False

#End Region

#Region " Component Controls Used on form "
#End Region


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        tsSaveAs.Text = LanguageStrings.GetLangPLMenu("File")
        tsNewPL.Text = LanguageStrings.GetLangPLMenu("New")
        tsddPrint.Text = LanguageStrings.GetLangPLMenu("Print")
        tsPrintPL.Text = LanguageStrings.GetLangPLMenu("Print Playlist")
        tsPrintChordsheet.Text = LanguageStrings.GetLangPLMenu("Chord Sheet")
        tsPrintSong.Text = LanguageStrings.GetLangPLMenu("Print Song")
        tsPrintPL.Text = LanguageStrings.GetLangPLMenu("Print Playlist")
        tsmExpLyrics.Text = LanguageStrings.GetLangPLMenu("Export Lyrics to Word/PDF")
    End Sub

#Region " Control Collection / Destruction "

    Public ReadOnly Property MyControls() As Microsoft.VisualBasic.Collection
        Get
            Return m_ControlsCollection.Controls
        End Get
    End Property

#End Region

#Region " Form Events "

    Private Sub SelectSong_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        If mbclosing = False Then
            ' A fresh Icon of the same size replaces the current one on each activation. The
            ' previous icon is disposed only if it was an earlier copy, so the icon the form
            ' started with is never disposed here.
            Dim oldIcon As System.Drawing.Icon = Me.Icon
            Me.Icon = New System.Drawing.Icon(Me.Icon, Me.Icon.Size)
            If mbIconCopied Then oldIcon.Dispose()
            mbIconCopied = True
            MDIMain.enableSaveButton(False)
            If curSong IsNot Nothing Then
                setSongButtons(curSong)
            End If
            MDIMain.enableOpenButtons(True)
            GlobalVar.ClosePopupWindows()
            ' Only the first songs tab moves the keyboard focus to the title box.
            If tcSongs.SelectedIndex = 0 Then
                tbtitles.Focus()
            End If
            mbShown = True
            GlobalVar.gSelectSongLoaded = True
        End If

    End Sub
    Private Sub SelectSong_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        GlobalVar.gIndexViewed = False

        Try
            If taPLDetails IsNot Nothing Then
                taPLDetails.Dispose()
            End If
        Catch
        End Try

        m_closed = True
        ' When the MDI parent is closing, the handler stops after setting m_closed and skips the
        ' image cleanup and the flag and toolbar resets below.
        If e.CloseReason = CloseReason.MdiFormClosing Then Exit Sub
        If pcolImgCtls IsNot Nothing Then
            ' Image controls are read from index 1 through Count.
            For icount = 1 To pcolImgCtls.Count
                DirectCast(pcolImgCtls(icount), imagectl).clearImage()
            Next
        End If
        Try
            If pImageCtl IsNot Nothing Then
                pImageCtl.clearImage()
            End If
        Catch ex As Exception
        End Try
        Try
            GdViewerEx.clearAllViewers(Me.pnlDisplayImg)
        Catch
        End Try

        mbFirst = False
        mbdModeChanged = False
        GlobalVar.gSelectSongLoaded = False
        Try

            MDIMain.DisableSongButtons()
            MDIMain.SetStatus()
            MDIMain.tsbCancel.Visible = False

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SelectSong_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'don't refresh menu here - rely on Activate event instead
        If pSavedSplitters = False Then
            Try
                If Me.scMain.SplitterDistance <> GlobalVar.CurrentUser.Splitter1 Then
                    GlobalVar.CurrentUser.Splitter1 = Me.scMain.SplitterDistance
                    GlobalVar.CurrentUser.saveSplitter1()
                End If
                ' Splitter2 is saved only while the MDI window is wider than tall. For example, at
                ' 1920 by 1080 it is saved, but at 1080 by 1920 it is not.
                If MDIMain.Width > MDIMain.Height Then
                    If Me.scSelect.SplitterDistance <> GlobalVar.CurrentUser.Splitter2 Then
                        GlobalVar.CurrentUser.Splitter2 = Me.scSelect.SplitterDistance
                        GlobalVar.CurrentUser.saveSplitter2()
                    End If
                End If
                pSavedSplitters = True
            Catch ex As Exception
            End Try
        End If
        Try
            ' The prompt appears only for an unsaved playlist that still holds items; an empty
            ' changed playlist closes without asking.
            If mbChangePlaylist = True And lbPlaylist.Items.Count > 0 Then
                Dim iResult As MsgBoxResult
                ' The Cancel choice is offered only when the whole MDI application is closing; a
                ' direct close of this form can only save or discard.
                If e.CloseReason = CloseReason.MdiFormClosing Then
                    iResult = MsgBox(LanguageStrings.getLangMessage("Save Playlist?"), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, LanguageStrings.getLangMessage("Save changes") & "?")
                Else
                    iResult = MsgBox(LanguageStrings.getLangMessage("Save Playlist?"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, LanguageStrings.getLangMessage("Save changes") & "?")
                End If

                If iResult = MsgBoxResult.Cancel Then
                    e.Cancel = True
                    ' Setting this flag tells MDIMain that the application close was stopped here.
                    MDIMain.mbCancelClose = True
                    Exit Sub
                Else
                    If iResult = MsgBoxResult.Yes Then
                        SavePlaylist()
                        mbChangePlaylist = False
                    Else
                        mbChangePlaylist = False
                    End If
                End If
            End If

            ' The current playlist's song list is emptied as the form closes.
            If GlobalVar.curPlaylist IsNot Nothing Then
                mbFirst = False
                GlobalVar.curPlaylist.SongList.Clear()
            End If
        Catch ex As Exception
            ' If showing the prompt or saving fails, the error is shown. The close is then
            ' cancelled while unsaved playlist changes remain, so the edits are not lost.
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            If mbChangePlaylist = True And lbPlaylist.Items.Count > 0 Then
                e.Cancel = True
                MDIMain.mbCancelClose = True
                Exit Sub
            End If

        End Try
        mbclosing = True
        ' Reached only when the close goes ahead, so MDIMain's cancel flag is cleared.
        MDIMain.mbCancelClose = False
    End Sub

    Private Sub SelectSong_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' All keys are ignored while tags are being edited.
        If mbEditTags Then Exit Sub
        Select Case e.KeyCode
            Case Keys.F5
                mbWinKeysUsed = False
                If MDIMain.mnuFullScreen.Enabled = True Then
                    DisplayFullScreen(False)
                End If

            Case Keys.LWin, Keys.RWin
                ' Only the first Windows key press after gSongSelectFirst is recorded, and
                ' gSongSelectFirst is cleared so later presses just clear mbWinKeysUsed.
                If GlobalVar.gSongSelectFirst = True Then
                    mbWinKeysUsed = True
                    GlobalVar.gSongSelectFirst = False
                    Exit Sub
                Else
                    mbWinKeysUsed = False
                End If
            Case Keys.Down, Keys.PageDown, Keys.Space
                mbWinKeysUsed = False
                ' While the title search box has focus, the keys go to the box, and e.Handled
                ' stays False.
                If tbtitles.Focused Then Exit Sub

                e.Handled = True

                ' With the Next button enabled on the first display tab, the key pages forward.
                ' DisplaySongImage runs when intCurDisplay is above 0 and DisplayChordSheet when
                ' it is not 1, so both run for values of 2 or more. Otherwise the key moves the
                ' selection in a list.
                If btnNext2.Enabled = True And tcDisplayType.SelectedIndex = 0 Then
                    If intCurDisplay > 0 Then
                        DisplaySongImage(curImage, True)
                    End If
                    If intCurDisplay <> 1 Then
                        DisplayChordSheet(curChordsheet, True)
                    End If
                Else
                    If mbPlaylist Then
                        ' The selection moves only when an item is already selected and it is not
                        ' the last one. For example, with 5 items, index 4 stays at 4 and index -1
                        ' stays unselected.
                        If lbPlaylist.SelectedIndex >= 0 And lbPlaylist.SelectedIndex < (lbPlaylist.Items.Count - 1) Then
                            lbPlaylist.SelectedIndex += 1
                        End If
                    Else

                        ' Songs tabs 0, 1 and 2 map to the title, search and index lists
                        ' respectively.
                        Select Case tcSongs.SelectedIndex
                            Case 0
                                'Song list
                                If lbTitles.SelectedIndex >= 0 And lbTitles.SelectedIndex < lbTitles.Items.Count - 1 Then
                                    lbTitles.SelectedIndex += 1
                                End If

                            Case 1
                                'search
                                If lbSearch.SelectedIndex >= 0 And lbSearch.SelectedIndex < lbSearch.Items.Count - 1 Then
                                    lbSearch.SelectedIndex += 1
                                End If

                            Case 2
                                If lbIndex.SelectedIndex >= 0 And lbIndex.SelectedIndex < lbIndex.Items.Count - 1 Then
                                    lbIndex.SelectedIndex += 1
                                End If
                        End Select
                    End If
                End If

            Case Keys.Up, Keys.PageUp
                mbWinKeysUsed = False
                If tbtitles.Focused Then Exit Sub

                e.Handled = True

                ' The same paging logic as moving forward, except that exceptions from the display
                ' calls are ignored.
                If btnPrev2.Enabled = True And tcDisplayType.SelectedIndex = 0 Then
                    Try
                        If intCurDisplay > 0 Then
                            DisplaySongImage(curImage, False)
                        End If
                        If intCurDisplay <> 1 Then
                            DisplayChordSheet(curChordsheet, False)

                        End If
                    Catch Ex As Exception

                    End Try
                Else
                    If mbPlaylist Then
                        ' Stepping back stops at index 0 and leaves an empty selection (-1)
                        ' unchanged.
                        If lbPlaylist.SelectedIndex >= 1 Then
                            lbPlaylist.SelectedIndex -= 1
                        End If
                    Else
                        Select Case tcSongs.SelectedIndex
                            Case 0
                                'Song List
                                If lbTitles.SelectedIndex >= 1 Then
                                    lbTitles.SelectedIndex -= 1
                                End If

                            Case 1
                                'search results
                                If lbSearch.SelectedIndex >= 1 Then
                                    lbSearch.SelectedIndex -= 1
                                End If

                            Case 2
                                If lbIndex.SelectedIndex >= 1 Then
                                    lbIndex.SelectedIndex -= 1
                                End If
                        End Select
                    End If
                End If

            Case Keys.Home
                mbWinKeysUsed = False
            Case Keys.End
                mbWinKeysUsed = False
            Case Keys.Left, Keys.Right
                mbWinKeysUsed = False

            Case Else
                mbWinKeysUsed = False
        End Select
    End Sub

    ''' <summary>
    ''' Called when the layout needs to reshape. After a Windows key press, the first two calls only
    ''' count and return. For example, intResized goes from 0 to 1, then to 2, and on the third call
    ''' it reaches 3, resets to 0, and the reshape proceeds.
    ''' </summary>
    Public Sub checkwinkeys()
        ' gSongSelectFirst is cleared on every call, so a Windows key press that comes later no
        ' longer sets mbWinKeysUsed.
        GlobalVar.gSongSelectFirst = False
        insideResize = True
        If mbWinKeysUsed Then

            intResized += 1
            If intResized >= 3 Then
                intResized = 0
                mbWinKeysUsed = False
            Else
                Exit Sub
            End If
        End If
        reshapeCtls()
        Me.changeSplitterPositions()
        insideResize = False
        Me.resizeDisplay()
    End Sub


    ''' <summary>
    ''' When mbOrientationchanged is True, the main splitter becomes horizontal and the list panels
    ''' dock left. Otherwise the main splitter is vertical and the panels dock at the top. scSelect
    ''' always takes the opposite orientation to scMain.
    ''' </summary>
    Public Sub reshapeCtls()
        If mbOrientationchanged Then
            Me.scMain.Orientation = Orientation.Horizontal
            Me.scSelect.Orientation = Orientation.Vertical
            tlpSelect.Dock = DockStyle.Left
            tlpSearch.Dock = DockStyle.Left
            tlpIndex.Dock = DockStyle.Left

        Else
            Me.scMain.Orientation = Orientation.Vertical
            Me.scSelect.Orientation = Orientation.Horizontal
            tlpSelect.Dock = DockStyle.Top
            tlpSearch.Dock = DockStyle.Top
            tlpIndex.Dock = DockStyle.Top
        End If
    End Sub


#End Region


End Class
