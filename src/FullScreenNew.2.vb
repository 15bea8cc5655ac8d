' This partial form class manages a full-screen viewer's setup, shutdown, keyboard navigation and
' cursor feedback. Load builds two hidden wide rich text controls, sizes the toolbar panel and
' restores the media player volume. Closing saves changed user settings and the volume, stops and
' disposes the player, and clears the song selection form's flag. After closing, it records stats
' and clears image controls. Arrow keys are dispatched to FullScreen_KeyDown on key-down and other
' keys on key-up, with mbkeydown linking the two handlers.
Option Explicit On

Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports GdPicture14
Imports Syncfusion.Windows.Forms.Tools

Partial Public Class FullScreenNew
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsEditNotes As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRightScroll As System.Windows.Forms.Button
    Friend WithEvents btnLeftScroll As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents pnlNavContainer As System.Windows.Forms.Panel
    Friend WithEvents tsbGallery As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRBroad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbRMedium As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbRFine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbRubber As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsbRFine2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbRMedium2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbRBroad2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCancelEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tlpAudio As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tsPageJump As System.Windows.Forms.ToolStripButton
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents tsbCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmhelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblposn As System.Windows.Forms.Label

    Private m_closed As Boolean
    ''' <summary>
    ''' Windows virtual-key code for Left (37); with 38, 39 and 40 it covers Left, Up, Right and
    ''' Down in the key-down handler.
    ''' </summary>
    Private Const VK_LEFT = &H25
    Public WithEvents pb As GdViewer
    Dim pcolImgCtls As Collection
    Public rtbhidden As RichTextBoxPrintCtrl
    Dim rtbtrans As RichTextBoxPrintCtrl
    Public mbFirst As Boolean
    Private dtTime As Date ' time picture loaded - used to determine if it is loading a picture
    ''' <summary>
    ''' Capo suffix text built by setFret.
    ''' </summary>
    Private strFretNo As String


    ''' <summary>
    ''' Negative input gives its absolute value, positive gives 12 minus it, and zero stays 0. For
    ''' example, 3 gives " (Capo 9)" and -2 gives " (Capo 2)".
    ''' </summary>
    Private Sub setFret(ByVal intT As Integer)
        strFretNo = ""
        Dim intFret As Integer = intT
        If intFret < 0 Then
            intFret = -intFret
        ElseIf intFret > 0 Then
            intFret = 12 - intFret
        End If
        strFretNo = " (Capo " & intFret & ")"
    End Sub

    Private WithEvents thispicviewer As GdViewer
    Public mbEditNotes As Boolean

    ''' <summary>
    ''' Key-up is ignored while the title box or title list has focus, so typing there is not taken
    ''' as navigation.
    ''' </summary>
    Private Sub FullScreen_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If tbtitles.Focused = True Or lbTitles.Focused = True Then
            Exit Sub
        End If
        If mbEditNotes = False Then
            ' If key-down already handled an arrow key, only the flag is cleared, so each arrow
            ' press acts once. Other keys reach FullScreen_KeyDown here on release.
            If mbkeydown = False Then
                FullScreen_KeyDown(sender, e)
            Else
                mbkeydown = False
            End If
        End If
    End Sub
    Private Sub FullScreen_KeysDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If tbtitles.Focused = True Or lbTitles.Focused = True Then
            Exit Sub
        End If
        If mbEditNotes = False Then
            Select Case e.KeyCode
                ' Arrow keys set the flag so that the matching key-up does not repeat the action.
                Case VK_LEFT, 38, 39, 40
                    mbkeydown = True
                    FullScreen_KeyDown(sender, e)
                Case Else
                    mbkeydown = False
            End Select
        End If
    End Sub
    Private Sub FullScreenNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        msActions.CanOverflow = True
        pnlNavBar.VerticalScroll.Maximum = 0
        pnlNavBar.AutoScroll = False
        showNavigation(False)
        pnlPL.Visible = False
        mbEscaping = False
        mbFirst = False
        mbAdded = False
        gCanvas = False
        dtTime = Date.Now 'set a time > 1s
        lblFocus.BorderStyle = BorderStyle.None
        lblFocus.Text = ""
        lblFocus.AutoSize = True

        ' Word wrap is off and the size is 5000 by 2000, so long text lines are not broken while
        ' the controls stay hidden.
        rtbhidden = New RichTextBoxPrintCtrl
        With rtbhidden
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With
        rtbtrans = New RichTextBoxPrintCtrl
        With rtbtrans
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With

        ' The panel is tall enough to stack the main strip, the actions menu and the move button.
        tsPanel.Height = tsMain.Height + msActions.Height + btnMove.Height

        lblFocus.ForeColor = CurrentUser.userRTFColour.Textcol
        lblFocus.Font = New Font(ff, 16, FontStyle.Bold)

        curDisplayedSongs = New Collection

        ' Any failure while restoring the volume is swallowed, so the form still loads.
        Try
            If AxWindowsMediaPlayer1 IsNot Nothing Then
                AxWindowsMediaPlayer1.settings.volume = CurrentUser.aVolume
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub FullScreenNew_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Each setting is written back only when the checkbox differs from the stored value,
            ' which avoids needless saves.
            If CurrentUser.AutoPL <> chkPLDisplay.Checked Then
                CurrentUser.AutoPL = chkPLDisplay.Checked
                CurrentUser.saveAutoPL()
            End If
            If CurrentUser.PlayAudio <> chkAudio.Checked Then
                CurrentUser.PlayAudio = chkAudio.Checked
                CurrentUser.SavePlayAudio()
            End If
        Catch ex As Exception

        End Try
        Try
            If AxWindowsMediaPlayer1 IsNot Nothing Then
                CurrentUser.aVolume = AxWindowsMediaPlayer1.settings.volume
                CurrentUser.saveAudioVolume()
                ' The player is stopped and closed only while it is playing, but it is disposed in
                ' every case.
                If AxWindowsMediaPlayer1.playState = WMPLib.WMPPlayState.wmppsPlaying Then
                    AxWindowsMediaPlayer1.Ctlcontrols.stop()
                    AxWindowsMediaPlayer1.close()
                End If
                AxWindowsMediaPlayer1.Dispose()
            End If
        Catch ex As Exception

        End Try


        Try
            ' If there is no active MDI child, reading Name throws, and the empty Catch swallows
            ' it.
            If MDIMain.ActiveMdiChild.Name = "SelectSong" Then
                Dim f As SelectSong = MDIMain.ActiveMdiChild
                f.fScreenLoaded = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each cleanup step has its own Try, so a failure in stats recording does not stop the image
    ''' cleanup.
    ''' </summary>
    Private Sub FullScreen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        m_closed = True

        Try
            If Not curDisplayedSongs.Count = 0 Then
                AddToStats()
            End If
        Catch ex As Exception

        End Try
        Try
            If pcolImgCtls IsNot Nothing Then
                ' The Collection is 1-based. Each control's image is cleared before the collection
                ' is emptied, so the images are released first.
                For i As Integer = 1 To pcolImgCtls.Count
                    Dim ctl As imagectl = pcolImgCtls(i)
                    ctl.clearImage()
                Next

                pcolImgCtls.Clear()
            End If
            DeletePics()
        Catch ex As Exception

        End Try
        mbEscaping = False
        SelectSong.mbShown = True


    End Sub

    Private Sub FullScreen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Cursor changes are suppressed while picviewer is editing annotations.
        If picviewer.AnnoteEditing = True Then
            Exit Sub
        End If
        ChangeCursor(sender)
    End Sub
    Private Sub FullScreen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        CheckMouseUp(sender, e)
    End Sub
    ''' <summary>
    ''' This works from the screen cursor position, not the event's coordinates, and does nothing
    ''' while mbEscaping is set.
    ''' </summary>
    Private Sub ChangeCursor(ByVal sender As Object)
        Dim x As Integer = System.Windows.Forms.Cursor.Position.X
        Dim y As Integer = System.Windows.Forms.Cursor.Position.Y

        Dim maxl As Integer
        Dim maxh As Integer
        If mbEscaping = False Then
            Try
                ' A visible playlist panel shrinks the usable area. In landscape, or when PLMode
                ' is off, it takes pw from the width; otherwise it takes ph from the height.
                If pnlPL.Visible = True Then
                    If Me.Width > Me.Height Or CurrentUser.PLMode = False Then
                        maxl = Me.Width - pw
                        maxh = Me.Height
                    Else
                        maxl = Me.Width
                        maxh = Me.Height - ph
                    End If
                Else
                    maxl = Me.Width
                    maxh = Me.Height
                End If

                Select Case True
                    ' The outer 10% bands show a hand cursor. For example, with width 1000, pw 200
                    ' and the playlist visible in landscape, maxl is 800, so x < 80 or x > 720
                    ' qualifies. The vertical bands use the full form height.
                    Case x < maxl * 0.1, x > maxl * 0.9, y < Me.Height * 0.1, y > Me.Height * 0.9
                        Me.Cursor = Cursors.Hand
                    Case TypeOf sender Is GdViewer
                        Dim ctl As GdViewer = CType(sender, GdViewer)
                        x -= ctl.Left
                        y -= ctl.Top
                        ' Within a GdViewer, only the middle 40–60% box in both directions gets
                        ' the hand. For a 500-wide viewer at Left 0, that means x between 200 and
                        ' 300.
                        If x < ctl.Width * 0.6 And x > ctl.Width * 0.4 And y < ctl.Height * 0.6 And y > ctl.Height * 0.4 Then
                            Me.Cursor = Cursors.Hand
                        Else
                            Me.Cursor = Cursors.Default

                        End If
                        ctl = Nothing
                    Case Else
                        Me.Cursor = Cursors.Default
                End Select
            Catch ex As Exception

            End Try
        End If
    End Sub
End Class
