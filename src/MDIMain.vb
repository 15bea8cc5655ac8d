' Drives printing, the tool and file commands that act on the active child window, and the
' start-up and shutdown of the main window. Printing uses two print documents. IsGraphicPrint
' decides whether the current song prints as its stored images (PrintDocument2, drawn by
' GraphicPrint) or as rich text (PrintDocument1, drawn by PrintDocument1_PrintPage), and it also
' sets PrintSong and the image page orientation. The page handlers keep shared fields across calls
' (imageCount, intPageNo, checkPrint), and mbPrintPlaylist and mbPageBreak must be set before
' Print or a preview dialog starts. Closing the window can be cancelled over unsaved edits, closes
' the other forms, and can pack the database.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Windows.Forms.Application
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Data.DataRowState
Imports GdPicture
Imports Microsoft.VisualBasic.CallType
Imports Newtonsoft.Json
Imports VistaDB.Provider
Imports VistaDB.DDA
Imports WebEye


Partial Class MDIMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Called once per page of PrintDocument1. Each call rebuilds the whole rich text from one of
    ''' three sources: the playlist item names, the current song's stored lyrics recoloured with the
    ''' user's print colours, or the second lyrics box. It then prints onward from the character
    ''' offset kept in checkPrint, so later pages carry on where the earlier page stopped.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        'tries to print the text version of lyrics. Images are dealt with separately
        Dim frm As Form = Me.ActiveMdiChild
        If frm IsNot Nothing Then
            Try
                Dim txt As String      'text string
                Dim colorTxt As String      'color text string
                Dim rtfColor As New RichTextBoxPrintCtrl
                Select Case frm.Name
                    Case "SelectSong"
                        ' Playlist mode writes each playlist entry on its own line in 12 point
                        ' Arial. An empty playlist leaves the handler before anything is printed,
                        ' and HasMorePages stays unset.
                        If mbPrintPlaylist Then
                            With SelectSong.lbPlaylist.Items
                                If .Count = 0 Then Exit Sub
                                For i As Integer = 0 To .Count - 1
                                    rtfColor.SelectionFont = New Font("Arial", 12, FontStyle.Regular)
                                    rtfColor.SelectedText = .Item(i).ToString & vbCrLf
                                Next i
                            End With
                        Else
                            With CType(frm, SelectSong).curSong
                                ' The title is drawn at a fixed point (95, 40), bold and
                                ' underlined, two points larger than the user's print font size.
                                e.Graphics.DrawString(.CurrentTitle, _
                                New Font("Arial", CurrentUser.PrintColour.fSize + 2, FontStyle.Underline Or FontStyle.Bold), Brushes.Black, _
                                95, 40)

                                e.Graphics.DrawLine(Pens.Gray, 95, e.PageBounds.Height - 75, e.PageBounds.Width - 95, e.PageBounds.Height - 75)
                                Dim msgTxt As String = ""
                                If .Author <> "" Then msgTxt = .Author
                                If .CopyInfo <> "" Then msgTxt = msgTxt & "  " & .CopyInfo
                                If msgTxt <> "" Then e.Graphics.DrawString(msgTxt, New Font("Arial", 8.75), Brushes.Black, 95, e.PageBounds.Height - 75)
                                e.Graphics.DrawString("Page " & intPageNo.ToString, New Font("Arial", 8.75), Brushes.Black, e.PageBounds.Width \ 2 - 3, e.PageBounds.Height - 50)
                                intPageNo += 1
                            End With
                            ' Tab 0 prints the song's stored RTF text. Any other tab prints the
                            ' second lyrics box unchanged, with no font or colour changes.
                            If SelectSong.tcDisplayType.SelectedIndex = 0 Then
                                With CType(frm, SelectSong).curSong
                                    ' In playlist mode the playlist's own copy of the song is
                                    ' used, with its own capo setting, instead of the song's.
                                    If SelectSong.mbPlaylist Then
                                        If SelectSong.curPLSong.PLDisplayCapoChords Then
                                            txt = SelectSong.curPLSong.PLCapoDisplayText
                                        Else
                                            txt = SelectSong.curPLSong.PLDisplayText
                                        End If
                                    Else
                                        If .DisplayCapoChords Then
                                            txt = .CapoDisplayText
                                        Else
                                            txt = .DisplayText
                                        End If
                                    End If

                                    ' RTF gives font sizes in half-points, hence the doubling.
                                    ' Only the first \fs word that matches the display size is
                                    ' changed. For example, a display size of 14 and a print size
                                    ' of 11 turn "\fs28" into "\fs22".
                                    txt = Replace(txt, "\fs" & (CSng(2 * .DisplayFsize)).ToString, "\fs" & (2 * CurrentUser.PrintColour.fSize).ToString, 1)
                                    ' The text returned here is what the next Replace swaps for a
                                    ' new colour table built from the user's print colours.
                                    colorTxt = getHiddenColour(txt)
                                    ' The RTF is loaded first so that Lines(0) is available to
                                    ' test whether the song opens with a chord line.
                                    rtfColor.Rtf = txt
                                    ' When the first line is a chord line, colour index 1 gets the
                                    ' chord colour and index 2 the text colour. Otherwise the two
                                    ' are swapped. Only the first match of colorTxt is replaced.
                                    If IsChordLn(rtfColor.Lines(0), SelectSong.curSong.sLanguage) Then   'make chords first color
                                        rtfColor.Rtf = Replace(txt, colorTxt, "{\colortbl ;" & CurrentUser.PrintColour.ChordColour & ";" & CurrentUser.PrintColour.textColour & ";}", 1)
                                    Else
                                        rtfColor.Rtf = Replace(txt, colorTxt, "{\colortbl ;" & CurrentUser.PrintColour.textColour & ";" & CurrentUser.PrintColour.ChordColour & ";}", 1)
                                    End If
                                End With
                            Else
                                rtfColor.Rtf = SelectSong.rtbLyrics2.Rtf
                            End If
                        End If
                    ' Any other active child has nothing printable, so the informational message
                    ' below is shown instead.
                    Case Else
                        rtfColor = Nothing
                End Select
                If Not rtfColor Is Nothing Then
                    ' The "<page break>" marker becomes an RTF \page when the page-break box was
                    ' ticked in the print size dialog. Otherwise the marker is removed. This
                    ' applies to all three sources.
                    If mbPageBreak Then
                        rtfColor.Rtf = Replace(rtfColor.Rtf, "<page break>", "\pard\insrsd \page")
                    Else
                        rtfColor.Rtf = Replace(rtfColor.Rtf, "<page break>", "")
                    End If
                    ' Print returns the index of the first character that did not fit. Storing it
                    ' in checkPrint lets the next call resume there. For example, with 2000
                    ' characters of which 1200 fit, checkPrint becomes 1200 and another page is
                    ' requested.
                    checkPrint = rtfColor.Print(checkPrint, rtfColor.TextLength, e)
                    If checkPrint < rtfColor.TextLength Then
                        e.HasMorePages = True
                    Else
                        e.HasMorePages = False
                    End If
                Else
                    'both not set up
                    gMsgResult = showInfoMessage(getLangMessage("The current display does not allow this action"), "Information")
                End If
            Catch
                ' Any failure while building or printing shows the same message as an unsupported
                ' display.
                gMsgResult = showInfoMessage(getLangMessage("The current display does not allow this action"), "Information")
            End Try
        Else
            ' With no active child window the whole print job is cancelled.
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Prints one image per page. imageCount is a 1-based position in PrintSong.Images. Each image
    ''' is scaled to fit a box up to the page width minus 60 and up to the bottom margin minus 30,
    ''' keeping its aspect ratio, and its top edge is placed at y = 30.
    ''' </summary>
    Private Sub GraphicPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument2.PrintPage
        Dim borderBottom As Integer = e.MarginBounds.Bottom
        Dim borderTop As Integer = e.MarginBounds.Top
        Dim borderRight As Integer = e.PageBounds.Width - 60
        Dim paperHeight As Integer = borderBottom - 30
        Dim imgHeight As Integer = 0
        Dim imgWidth As Integer = 0
        Dim secondStart As Integer = 30
        Dim fact As Double = 0
        Dim imgFont As New Font("Arial", 10)
        Try
            Using imagePrint
                ' The path joins picFolder and the stored relative path, then converts backslashes
                ' to the platform's separator.
                imagePrint = Image.FromFile((picFolder & "\" & PrintSong.Images(imageCount - 1).thisImagePath).Replace("\"c, IO.Path.DirectorySeparatorChar))

                'Must maintain aspect ratio, start x at left margin and y at top margin If imgwidth > width of page
                secondStart = 30
                ' For a portrait or square image, the image first takes the full usable height and
                ' its width follows from the ratio. For example, 800x1200 with paperHeight 1000
                ' gives a width of about 667.
                If imagePrint.Height >= imagePrint.Width Then
                    imgHeight = paperHeight
                    fact = imagePrint.Width / imagePrint.Height
                    imgWidth = imgHeight * fact
                    ' When that width still overflows, the width is clamped to borderRight and the
                    ' height is recomputed from the inverse ratio. The image then stays at x = 30.
                    If imgWidth > borderRight Then
                        'reduce image height
                        fact = imagePrint.Height / imagePrint.Width
                        imgWidth = borderRight
                        imgHeight = imgWidth * fact
                    Else
                        ' A narrower image is centred horizontally. For example, a page width of
                        ' 850 and an image width of 650 give x = 100.
                        secondStart = (e.PageBounds.Width - imgWidth) / 2
                    End If
                Else
                    ' For a landscape image, the image first takes the full usable width. For
                    ' example, 1200x800 with borderRight 767 gives a height of about 511.
                    imgWidth = borderRight
                    fact = imagePrint.Height / imagePrint.Width
                    imgHeight = imgWidth * fact
                    ' When the image is too tall for the page, it is resized from paperHeight
                    ' instead.
                    If imgHeight > paperHeight Then
                        fact = imagePrint.Width / imagePrint.Height
                        imgHeight = paperHeight
                        imgWidth = imgHeight * fact
                    End If
                    ' An image narrower than borderRight is centred. Otherwise the size is
                    ' recomputed from the clamped width.
                    If imgWidth < borderRight Then
                        secondStart = (e.PageBounds.Width - imgWidth) / 2
                    Else
                        fact = imagePrint.Height / imagePrint.Width
                        imgWidth = borderRight
                        imgHeight = imgWidth * fact
                    End If
                End If

                e.Graphics.DrawImage(imagePrint, secondStart, 30, imgWidth, imgHeight)
                ' The page number is drawn at mid-page width, a quarter of the way down into the
                ' bottom margin.
                e.Graphics.DrawString("Page " & imageCount.ToString, imgFont, Brushes.Black, e.PageBounds.Width / 2, borderBottom + ((e.PageBounds.Height - borderBottom) / 4))
                ' When the last image is reached, imageCount goes back to 1, so a later preview or
                ' print starts again from the first image.
                If imageCount < PrintSong.Images.Count Then
                    e.HasMorePages = True    'there are pics
                    imageCount += 1
                Else
                    e.HasMorePages = False
                    imageCount = 1
                End If
            End Using
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"))
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the song list is the active child, no playlist is being printed, tab
    ''' 0 is selected, intCurDisplay is 1 and the song has images. On that path it also sets
    ''' PrintSong and sets PrintDocument2's orientation from the first image. A failure shows the
    ''' error and returns False.
    ''' </summary>
    Private Function IsGraphicPrint() As Boolean
        Dim frm As Form = Me.ActiveMdiChild
        ' Text printing is reset to portrait on every call, whichever path is taken afterwards.
        PrintDocument1.DefaultPageSettings.Landscape = False
        If frm IsNot Nothing Then
            Try
                Dim SelSong As Song
                If frm.Name = "SelectSong" Then
                    If mbPrintPlaylist = False AndAlso SelectSong.tcDisplayType.SelectedIndex = 0 Then ' IF in playlist print mode then always print Text version
                        SelSong = CType(frm, SelectSong).curSong
                        If CType(frm, SelectSong).intCurDisplay = 1 Then
                            If SelSong.Images.Count > 0 Then
                                PrintSong = CType(frm, SelectSong).curSong
                                Using imagePrint
                                    ' Mono's image loader takes no backslash paths.
                                    imagePrint = Image.FromFile((picFolder & "\" & PrintSong.Images(0).thisImagePath).Replace("\"c, IO.Path.DirectorySeparatorChar))
                                    ' The orientation comes from the first image only. Later
                                    ' images print with the same orientation and are scaled into
                                    ' it.
                                    If imagePrint.Width > imagePrint.Height Then
                                        PrintDocument2.DefaultPageSettings.Landscape = True
                                    Else
                                        PrintDocument2.DefaultPageSettings.Landscape = False
                                    End If
                                End Using
                                Return True
                            End If
                        End If
                        SelSong = Nothing
                    End If
                End If
            Catch ex As Exception
                gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"))
                Return False
            End Try
        End If
        Return False
    End Function
    Private Sub PrintSetupToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintSetupToolStripMenuItem.Click
        Try
            Me.PageSetupDialog1.ShowDialog()
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"))
        End Try
    End Sub
    ''' <summary>
    ''' Shows a preview of the current song. On the image path a printer dialog for PrintDocument2
    ''' is shown and its result is not checked. On the text path, tab 0 also asks for print size and
    ''' page breaks, and the preview opens only when that dialog returns OK. mbPrintPlaylist is
    ''' cleared first, so both IsGraphicPrint and the page handler take the single-song path.
    ''' </summary>
    Public Sub PrintPreview()
        Try
            mbPrintPlaylist = False
            If IsGraphicPrint() Then
                Try
                    ' imageCount is reset before the preview asks for pages, so the preview starts
                    ' at the first image.
                    imageCount = 1
                    Dim ps As New PrintDialog
                    ps.Document = PrintDocument2
                    ps.ShowDialog()
                    ' Mono's PrintDialog wraps the document's controller, which makes the preview print to the printer.
                    PrintDocument2.PrintController = New StandardPrintController
                    With PrintPreviewDialog2
                        .WindowState = FormWindowState.Maximized
                        .UseAntiAlias = True
                        .ShowDialog()
                    End With
                Catch ex As Exception
                    gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"))
                End Try
                ' Leaving here keeps the text-print path from also running.
                Exit Sub
            End If

            Dim frm As Form = Me.ActiveMdiChild
            If frm IsNot Nothing Then
                If frm.Name = "SelectSong" AndAlso mbPrintPlaylist = False Then
                    PrintDialog1.ShowDialog()
                    PrintDocument1.PrintController = New StandardPrintController
                    ' mbPageBreak is reset on each call and is only set from the checkbox when the
                    ' size dialog returns OK.
                    mbPageBreak = False
                    If SelectSong.tcDisplayType.SelectedIndex = 0 Then
                        PrintSizeDialog.ShowDialog()
                        If PrintSizeDialog.DialogResult = Windows.Forms.DialogResult.OK Then
                            mbPageBreak = PrintSizeDialog.chkPage.Checked
                            Me.PrintPreviewDialog1.WindowState = FormWindowState.Maximized
                            Me.PrintPreviewDialog1.ShowDialog()
                        End If
                    Else
                        Me.PrintPreviewDialog1.WindowState = FormWindowState.Maximized
                        Me.PrintPreviewDialog1.ShowDialog()
                    End If
                End If
            End If
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"))
        End Try
    End Sub
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        PrintPreview()
    End Sub
    ''' <summary>
    ''' Prints the current song straight to the printer, and only after the printer dialog returns
    ''' OK. It takes the same image-or-text decision as PrintPreview, but shows no preview.
    ''' </summary>
    Public Sub PrintcurSong()
        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                mbPrintPlaylist = False
                If IsGraphicPrint() Then
                    Try
                        imageCount = 1
                        PrintDocument2.Print()
                    Catch ex As Exception
                        gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"))
                    End Try
                Else
                    Dim frm As Form = Me.ActiveMdiChild
                    If frm IsNot Nothing Then
                        If frm.Name = "SelectSong" AndAlso mbPrintPlaylist = False Then
                            mbPageBreak = False
                            If SelectSong.tcDisplayType.SelectedIndex = 0 Then
                                PrintSizeDialog.ShowDialog()
                                If PrintSizeDialog.DialogResult = Windows.Forms.DialogResult.OK Then
                                    mbPageBreak = PrintSizeDialog.chkPage.Checked
                                    PrintDocument1.Print()
                                End If
                            Else
                                PrintDocument1.Print()
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"))
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The toolbar print button opens the preview rather than printing directly.
    ''' </summary>
    Private Sub PrintToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        PrintPreview()
    End Sub
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        PrintPreview()
    End Sub
    ''' <summary>
    ''' Sets mbPrintPlaylist so that PrintDocument1_PrintPage prints the playlist entries.
    ''' IsGraphicPrint is not consulted here. The flag stays True until PrintPreview or PrintcurSong
    ''' clears it.
    ''' </summary>
    Public Sub PrintPlaylist()
        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                mbPrintPlaylist = True
                PrintDocument1.PrintController = New StandardPrintController
                PrintDocument1.Print()
            Catch ex As Exception
                gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"))
            End Try
        End If
    End Sub
    Private Sub PrintPlaylistToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPlaylistToolStripMenuItem.Click
        PrintPlaylist()
    End Sub
    ''' <summary>
    ''' While the song list is the active child, activating the main window brings a visible
    ''' full-screen display back to the front. Nothing happens once shutdown has begun, and errors
    ''' are ignored.
    ''' </summary>
    Private Sub MDIMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not gClosingDown Then
            Try
                If Me.ActiveMdiChild IsNot Nothing Then
                    If Me.ActiveMdiChild.Name = "SelectSong" Then
                        If FullScreenNew.Created Then
                            If FullScreenNew.Visible Then
                                FullScreenNew.Activate()
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub MDIMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' mbCancelClose cancels exactly one close attempt and is then cleared.
        If mbCancelClose Then
            e.Cancel = True
            mbCancelClose = False
            Exit Sub
        End If
        ' Setting gClosingDown here stops the Activated handler from re-activating the full-screen
        ' form during shutdown.
        gClosingDown = True
        ' Handle forms that are open
        If gRestart Then Exit Sub
        Dim bIsOpen As Boolean = False
        Dim mChld As Form
        mbCancelClose = False
        Try 'close all the forms
            ' The loop runs backwards because closing a form removes it from OpenForms. Walking
            ' down keeps the remaining indexes valid.
            For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                mChld = Application.OpenForms.Item(i)
                If mChld.IsMdiChild Then
                    ' Only the first song editor with unsaved changes triggers the prompt, and
                    ' only when the user is the one closing. Answering No restores gClosingDown
                    ' and cancels the close. Answering Yes marks the editor as saved.
                    If mChld.Name = "SongEditor" And bIsOpen = False Then
                        If e.CloseReason = CloseReason.UserClosing And CType(mChld, SongEditor).mbSaved = False Then
                            If MsgBox(getLangMessage("Are you sure you want to close VeldaRa?") & vbNewLine & getLangMessage("You will lose unsaved changes in Add/Edit song."), MsgBoxStyle.YesNo + MsgBoxStyle.Question, getLangMessage("Confirm close")) = MsgBoxResult.No Then
                                gClosingDown = False
                                e.Cancel = True
                                Exit Sub
                            Else
                                CType(mChld, SongEditor).mbSaved = True
                                bIsOpen = True
                            End If
                        End If
                    End If
                    ' When an editor is among the child windows, the song list instance is
                    ' disposed, and any error from that is ignored.
                    If mChld.Name = "SongEditor" Then
                        Try
                            If SelectSong IsNot Nothing Then
                                SelectSong.Dispose()
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    If mChld.Name = "SelectSong" And e.CloseReason = CloseReason.UserClosing Then
                        If mbCancelClose Then
                            gClosingDown = False
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If
                Else
                    ' Non-MDI forms other than the main window are closed and disposed here. MDI
                    ' children are left to close along with this window.
                    If mChld.Name <> "MDIMain" Then
                        mChld.Close()
                        mChld.Dispose()
                    End If
                End If
            Next i
        Catch ex As Exception
        End Try
        ' A pending update check (mbgetupdate) skips the cleanup once and clears the flag.
        If mbgetupdate Then
            mbgetupdate = False
            Exit Sub
        End If
        Try 'run cleanup every month
            ' Cleanup runs only for a user close or an Application.Exit call, and only when more
            ' than 30 days have passed since LastPackDate. For example, 40 days gives a run and 20
            ' days gives none.
            If (e.CloseReason = CloseReason.UserClosing Or e.CloseReason = CloseReason.ApplicationExitCall) Then
                If Now > DateAdd(DateInterval.Day, 30, LastPackDate()) Then
                    Me.Cursor = Cursors.WaitCursor
                    Dim frm As New frmWait
                    frm.lblwait.Text = "Performing cleanup" & vbCrLf & getLangMessage("Please wait ...")
                    frm.FormBorderStyle = FormBorderStyle.FixedSingle
                    frm.TopMost = True
                    frm.StartPosition = FormStartPosition.CenterScreen
                    frm.Show()
                    ' DoEvents lets the wait form paint before doPackdb occupies the UI thread.
                    DoEvents()
                    doPackdb()
                    DoEvents()
                    frm.Close()
                    Me.Cursor = Cursors.Default
                    ' Any error text that the pack left in strdbError is shown after the wait form
                    ' closes.
                    If strdbError <> "" Then
                        gMsgResult = ShowMessageBox(strdbError, getLangMessage("Error"))
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sets the MDI client area's background colour, resets start-up flags and closes the
    ''' Activation form if it exists. It then checks for updates when connected, ignoring any
    ''' errors, builds the library menu, enables the backup and database menus, and maximises the
    ''' window.
    ''' </summary>
    Private Sub MDIMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The MDI client is found among the form's controls by type, since it is not exposed as a
        ' named field.
        For Each ctl As Control In Me.Controls
            Try
                If TypeOf ctl Is MdiClient Then
                    Dim mdi As MdiClient = DirectCast(ctl, MdiClient)
                    If mdi IsNot Nothing Then
                        mdi.BackColor = Color.FromArgb(173, 208, 237)
                    End If
                End If
            Catch ex As System.InvalidCastException
            End Try
        Next
        Me.Text = appName
        mbloaded = False
        gRestart = False
        Try
            If Activation.Created Then
                Activation.Close()
            End If
        Catch ex As Exception
        End Try
        Try
            If IsConnected() Then
                checkforUpdate()
            End If
        Catch ex As Exception
        End Try
        mbCheckingUpdate = False
        createLibMenu()
        BackupMenus(True)   'backup and db tools are available
        WindowState = FormWindowState.Maximized
        Activate()
    End Sub
    ''' <summary>
    ''' Enables or disables the backup, restore, maintenance, import/export, pictures and
    ''' open-playlist menu items together. The visibility of tsmWR follows CurrentUser.UseBible,
    ''' whatever value is passed in.
    ''' </summary>
    Sub BackupMenus(ByVal bVal As Boolean)
        BackupToolStripMenuItem.Enabled = bVal
        RestoreToolStripMenuItem.Enabled = bVal
        tsmRestorePrev.Enabled = bVal
        tsmDbaseMaint.Enabled = bVal
        ExportToolStripMenuItem.Enabled = bVal
        ImportToolStripMenuItem.Enabled = bVal
        tsmImportPdf.Enabled = bVal
        PicturesMenuItem.Enabled = bVal
        OpenToolStripMenuItem.Enabled = bVal

        If CurrentUser.UseBible Then
            tsmWR.Visible = True
        Else
            tsmWR.Visible = False
        End If
    End Sub
    Private Sub tsmDbaseMaint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmDbaseMaint.Click
        ' Database maintenance opens only when IsChildWindowOpen returns False. The modal dialog
        ' is disposed by the Using block when it closes.
        If IsChildWindowOpen() = False Then
            SetStatus()
            Using mDbase As New DatabaseMaint
                mDbase.ShowDialog()
            End Using
        End If
    End Sub
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox2.ShowDialog()
    End Sub
    Private Sub AllSongsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AllSongsToolStripMenuItem.Click
        OpenAllSongs()
    End Sub
    ''' <summary>
    ''' Shows the song list and puts the focus in its title box.
    ''' </summary>
    Sub OpenAllSongs()
        DisplayAllTitles()
        SelectSong.tbtitles.Focus()
    End Sub
    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        SaveData(False)
    End Sub
    ''' <summary>
    ''' Only a song editor as the active child saves anything. For other children the status text is
    ''' left at "Saving ...". Errors from SaveSong are shown in status item 1 rather than in a
    ''' message box.
    ''' </summary>
    Private Sub SaveData(ByVal bVal As Boolean)
        Dim frm As Form = Me.ActiveMdiChild
        If frm IsNot Nothing Then
            StatusStrip.Items(1).Text = "Saving ..."
            Try
                Select Case frm.Name
                    Case "SongEditor"
                        CType(frm, SongEditor).SaveSong()
                End Select
            Catch ex As Exception
                StatusStrip.Items(1).Text = ex.Message
            End Try
        End If
    End Sub
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        SaveData(False)
    End Sub
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        SaveData(True)
    End Sub
    Private Sub OpenToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        openPlaylist()
    End Sub
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        openPlaylist()
    End Sub
    ''' <summary>
    ''' Makes sure the song list is shown, then switches it to the saved playlists tab (index 1)
    ''' when any rows exist. Otherwise it tells the user to import a playlist instead.
    ''' </summary>
    Private Sub openPlaylist()
        DisplayAllTitles()
        Dim frm As SelectSong = SelectSong
        If frm.dgSavedPL.RowCount > 0 Then
            frm.tcPL.SelectedIndex = 1
            frm.dgSavedPL.Focus()
        Else
            gMsgResult = ShowMessageBox(getLangPLMsg("There are no saved playlists.") & vbNewLine & getLangPLMsg("Use Import playlist to open an exported playlist"), getLangPLMsg("No playlists"))
        End If
        frm = Nothing
    End Sub
    ''' <summary>
    ''' Lets the user pick an XML playlist file. On OK it shows the song list and passes the path to
    ''' SelectSong.ImportPlaylist. Import errors go to the status bar, errors from the dialog itself
    ''' go to a message box, and a cancelled dialog does nothing.
    ''' </summary>
    Private Sub ImportPL()
        Dim openFileDialog1 As New OpenFileDialog()
        Dim fPath As String = ""
        Try
            With openFileDialog1
                .Title = getLangPLMsg("Browse to Playlist")
                .Filter = "VeldaRa Playlist|*.xml"
                .RestoreDirectory = False

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Try
                        StatusStrip.Items(1).Text = getLangPLMsg("Opening playlist ...")
                        fPath = .FileName
                        DisplayAllTitles()
                        SelectSong.ImportPlaylist(fPath)
                    Catch ex As Exception
                        StatusStrip.Items(1).Text = ex.Message
                    End Try
                Else
                    fPath = ""
                End If
            End With
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"))
        End Try
    End Sub
    Private Sub HelpToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click
        generalhelp()
    End Sub
    ''' <summary>
    ''' Routes a toolbar or menu command to the active child window. For the song list, codes 0, 3,
    ''' 4 and 5 select full screen, notes, audio and tempo, and any other code does nothing. A song
    ''' editor always goes to its full-screen view, whatever the code. All errors are swallowed.
    ''' </summary>
    Private Sub ToolsMenu(ByVal intFnc As Integer)
        Dim frm As Form = Me.ActiveMdiChild
        If frm IsNot Nothing Then
            Try
                Select Case frm.Name
                    Case "SelectSong"
                        If SelectSong.Created Then
                            With SelectSong
                                Select Case intFnc
                                    Case 0 ' Full Screen
                                        .DisplayFullScreen(False)
                                    Case 3 ' Notes
                                        .DisplayNotes()
                                    Case 4 'Audio
                                        .PlayAudio()
                                    Case 5 ' Tempo
                                        .ShowTempo()
                                End Select

                            End With
                        End If
                    Case "SongEditor"
                        CType(frm, SongEditor).DisplayFullScreen()
                End Select
            Catch
            End Try
        End If
    End Sub
    Private Sub tbFullScreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbFullScreen.Click
        ToolsMenu(0)
    End Sub
    Private Sub tbNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbNotes.Click
        ToolsMenu(3)
    End Sub
    Private Sub tbAudio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAudio.Click
        ToolsMenu(4)
    End Sub
    Private Sub mnuFullScreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFullScreen.Click
        ToolsMenu(0)
    End Sub
    Private Sub mnuNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNotes.Click
        ToolsMenu(3)
    End Sub
    Private Sub mnuAudio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAudio.Click
        ToolsMenu(4)
    End Sub
    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        generalhelp()
    End Sub
End Class
