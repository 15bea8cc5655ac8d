' Part of the song selection form. It finds songs linked to a chosen Bible passage and dispatches
' the other searches. It prints the current playlist's chord sheets, with PrintPage called once
' per page and the counters reset in BeginPrint. It also manages saved playlists, scrolls the
' song-links strip on a timer, stores the pages-per-screen choice, adds the current song to a
' library in the VistaDB database, and does one-time layout and DPI checks when the form is first
' shown. Most handlers work on the shared curSong and curPlaylist. Handlers such as the
' pages-per-screen ones act only while mbFirst is True, and the form clears it around its own
' refreshes.
Imports System.Runtime.InteropServices
Imports Syncfusion.Windows.Forms
Imports System.Threading
Imports GdPicture14
Imports VistaDB.Provider
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Windows.Forms.ListView


Partial Public Class SelectSong
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Acts only when the Bible option is checked. It reads book id, chapter and verses from the
    ''' multi-column combo's grid (columns 1, 4 and 5). Grid rows sit one past the list index, hence
    ''' SelectedIndex + 1. It then lists the songs joined to that passage in biblelink, sorted by
    ''' title, in lbIndex via PerformSearch.
    ''' </summary>
    Private Sub searchBiblenew()

        If rbBible.Checked Then
            ' With no passage selected, the index is reset to -1 and the song details are cleared
            ' instead of searching.
            If mccbBible.SelectedIndex < 0 Then
                intIndex = -1
                ClearSongDetails()
                Return
            End If
            Cursor = Cursors.WaitCursor
            Try
                Dim bookid As Integer = CInt(CType(mccbBible.ListBox, Syncfusion.Windows.Forms.Grid.GridListControl).Grid.Model(mccbBible.SelectedIndex + 1, 1).CellValue)
                Dim chapter As Integer = CInt(CType(mccbBible.ListBox, Syncfusion.Windows.Forms.Grid.GridListControl).Grid.Model(mccbBible.SelectedIndex + 1, 4).CellValue)
                Dim verses As String = CType(mccbBible.ListBox, Syncfusion.Windows.Forms.Grid.GridListControl).Grid.Model(mccbBible.SelectedIndex + 1, 5).CellValue.ToString()
                ' Single quotes are doubled so the verses text stays one SQL string literal; for
                ' example, a'b becomes a''b.
                verses = Replace(verses, "'", "''")
                If LibraryFilter() = "" Then
                    PerformSearch("Select distinct SongTitles.SongID, SongTitles.Title from SongTitles inner join biblelink on songTitles.songID = biblelink.songID and biblelink.bookid = " & bookid & " and chapter = " & chapter & " and verses = '" & verses & "' order by title", lbIndex)
                Else
                    ' The library filter is appended after "SongTitles.", so it has to be a
                    ' condition on a SongTitles column; LibraryFilter is evaluated again here.
                    PerformSearch("Select distinct SongTitles.SongID, SongTitles.Title from SongTitles inner join biblelink on songTitles.songID = biblelink.songID and biblelink.bookid = " & bookid & " and chapter = " & chapter & " and verses = '" & verses & "' AND SongTitles." & LibraryFilter() & " order by title", lbIndex)
                End If
            Catch ex As Exception
                GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
            ' Reached after the Catch, so the wait cursor is restored even when reading the grid
            ' or the query fails.
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub checkcurDisplay()

    End Sub

#Region "Printing"
    ''' <summary>
    ''' Refuses an empty playlist, then scans the songs for the first one whose chord sheet RTF has
    ''' non-blank plain text. Only if one exists does it show the printer dialog, the print-size
    ''' dialog and then the maximized preview. Songs without a sheet are skipped later, in
    ''' PrintPage.
    ''' </summary>
    Private Sub printChordsheets()
        If lbPlaylist.Items.Count = 0 Then
            MsgBox("The playlist is empty!", MsgBoxStyle.Exclamation, "Cannot print songsheet")
            Exit Sub
        End If
        Dim chordsexist As Boolean = False
        ' If reading any sheet throws, the error is shown and nothing is printed.
        Try
            For i As Integer = 0 To curPlaylist.SongList.Count - 1
                printSong = curPlaylist.SongList.Item(i)
                ' A throwaway print control converts the stored RTF to plain text, so a sheet
                ' containing only formatting or whitespace counts as empty.
                If Trim(New RichTextBoxPrintCtrl With {.Rtf = printSong.PLDisplayText}.Text) <> "" Then
                    chordsexist = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            Exit Sub
        End Try


        If chordsexist = False Then
            showInfoMessage(LanguageStrings.getLangPLMsg("There are no chord sheets in the playlist to print"), LanguageStrings.getLangPLMsg("No chord sheets in playlist"), "OK", "")
            Exit Sub
        End If
        PrintDialog1.Document = PrintDocument1
        If PrintDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The standard controller prints without the default per-page progress window.
        PrintDocument1.PrintController = New Drawing.Printing.StandardPrintController
        PrintSizeDialog.ShowDialog()
        If PrintSizeDialog.DialogResult = DialogResult.OK Then
            ' PrintPage reads this flag to decide whether "<page break>" markers become real RTF
            ' page breaks or are dropped.
            mbPageBreak = PrintSizeDialog.chkPage.Checked
            PrintPreviewDialog1.WindowState = FormWindowState.Maximized
            PrintPreviewDialog1.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Runs at the start of every print job, including the preview rendering, so each run starts
    ''' again at the first song. checkPrint is the character offset within the current sheet,
    ''' intPageNo counts pages across the job, and printPageNo counts pages within one song. Setting
    ''' curPrintPLNo to -1 forces the first PrintPage call to load song mPLNo.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        checkPrint = 0
        intPageNo = 1
        mPLNo = 0
        curPrintPLNo = -1
        printPageNo = 1
    End Sub
    ''' <summary>
    ''' Each call prints one page. When mPLNo has moved past curPrintPLNo, it loads the next song
    ''' with a non-blank sheet, skipping blank ones. It then draws the title, footer and page number
    ''' and prints the RTF from checkPrint onward. It asks for another page while text remains in
    ''' this song or later songs remain.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Try
            If mPLNo >= curPlaylist.SongList.Count Then
                e.Cancel = True
                e.HasMorePages = False
                Exit Sub
            End If
            Dim printpsIndex As String
            Using printbox As RichTextBoxPrintCtrl = New RichTextBoxPrintCtrl
            ' On continuation pages of the same song this block is skipped, and printrtf and
            ' mySong keep the values from the earlier call.
            If curPrintPLNo <> mPLNo Then
                While curPrintPLNo <> mPLNo
                    'get next printSong
                    printSong = curPlaylist.SongList.Item(mPLNo)
                    printbox.Rtf = printSong.PLDisplayText
                    If Trim(printbox.Text) <> "" Then
                        curPrintPLNo = mPLNo
                        checkPrint = 0
                        printPageNo = 1
                    Else
                        'next song as this one has no chord sheet
                        mPLNo += 1
                        If mPLNo >= curPlaylist.SongList.Count Then
                            e.Cancel = True
                            e.HasMorePages = False
                            Exit Sub
                        End If
                    End If
                End While
                With printSong
                    mySong = .Details
                    mySong.curDisplay = .PLcurDisplay 'ensure that chords are current
                    ' With capo chords on, setFret is applied with the capo key's transposition
                    ' value and the capo version of the text is printed.
                    If .PLDisplayCapoChords Then
                        'set the chords to the capo fret
                        .PLCapoKey.getTransVal()
                        setFret(.PLCapoKey.TransValue)
                        printrtf = .PLCapoDisplayText
                    Else
                        printrtf = .PLDisplayText
                    End If
                End With
            End If
            If printSong IsNot Nothing Then
                'Print chord sheet
                With mySong
                    ' Continuation pages get a plain bold title with a page suffix, e.g. "Title
                    ' (page 2)"; the first page of a song is bold and underlined instead.
                    If printPageNo > 1 Then
                        e.Graphics.DrawString(.CurrentTitle & " (page " & printPageNo.ToString & ")", New Font("Arial", CSng(GlobalVar.CurrentUser.PrintColour.fSize + 2), FontStyle.Bold), Brushes.Black, 95, 40)
                    Else
                        e.Graphics.DrawString(.CurrentTitle, New Font("Arial", CSng(GlobalVar.CurrentUser.PrintColour.fSize + 2), FontStyle.Bold Or FontStyle.Underline), Brushes.Black, 95, 40)
                    End If
                    e.Graphics.DrawLine(System.Drawing.Pens.Gray, 95, e.PageBounds.Height - 75, e.PageBounds.Width - 95, e.PageBounds.Height - 75)
                    Dim strComment As String = ""
                    If .Author <> "" Then strComment = .Author
                    If .CopyInfo <> "" Then strComment = strComment & "  " & .CopyInfo
                    If strComment <> "" Then e.Graphics.DrawString(strComment, New System.Drawing.Font("Arial", 8.75), System.Drawing.Brushes.Black, 95, e.PageBounds.Height - 75)
                    e.Graphics.DrawString("Page " & intPageNo.ToString, New System.Drawing.Font("Arial", 8.75), System.Drawing.Brushes.Black, e.PageBounds.Width \ 2 - 3, e.PageBounds.Height - 50)
                    intPageNo += 1
                    printPageNo += 1
                    ' RTF \fs values are in half-points. A display size of 12 appears as \fs24
                    ' and, with a print size of 10, is rewritten to \fs20.
                    printrtf = Replace(printrtf, "\fs" & (2 * .DisplayFsize).ToString, "\fs" & (2 * CurrentUser.PrintColour.fSize).ToString)
                End With

                ' The string getHiddenColour finds in the sheet is replaced by a new two-entry
                ' colour table. Entry 1 gets the chord colour when the first line is a chord line,
                ' otherwise the text colour, and entry 2 gets the other.
                printpsIndex = getHiddenColour(printrtf)
                printbox.Rtf = printrtf
                If IsChordLn(printbox.Lines(0), mySong.sLanguage) Then
                    printbox.Rtf = Replace(printrtf, printpsIndex, "{\colortbl ;" & CurrentUser.PrintColour.ChordColour & ";" & CurrentUser.PrintColour.textColour & ";}")
                Else
                    printbox.Rtf = Replace(printrtf, printpsIndex, "{\colortbl ;" & CurrentUser.PrintColour.textColour & ";" & CurrentUser.PrintColour.ChordColour & ";}")
                End If

                If Not (printbox Is Nothing) Then
                    If mbPageBreak Then
                        ' With page breaks chosen, each marker becomes an RTF \page; otherwise the
                        ' markers are removed so they don't print as text.
                        printbox.Rtf = Replace(printbox.Rtf, "<page break>", "\pard\insrsd \page")
                    Else
                        printbox.Rtf = Replace(printbox.Rtf, "<page break>", "")
                    End If
                    ' Print returns the index of the first character that did not fit. For
                    ' example, a 5000-character sheet that fills the page at 2100 returns 2100,
                    ' and the next call resumes there.
                    checkPrint = printbox.Print(checkPrint, printbox.TextLength, e)
                    Application.DoEvents()
                    If checkPrint < printbox.TextLength Then
                        e.HasMorePages = True
                    Else
                        ' Moving to the next song makes the next call load it and reset checkPrint
                        ' and printPageNo; after the last song the job ends.
                        If mPLNo < curPlaylist.SongList.Count - 1 Then
                            mPLNo += 1
                            e.HasMorePages = True
                        Else
                            e.HasMorePages = False
                        End If
                    End If
                End If
            Else
                e.HasMorePages = False
            End If
            End Using
        Catch ex As Exception
            ' Exceptions are reported in a message box here rather than passed to the print
            ' controller.
            gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Select Case True runs only the first checked option's search; with none checked, nothing is
    ''' searched.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs)

        Try
            Select Case True
                Case rbSearchTitle.Checked
                    SearchTitle(True)
                Case rbSearchMelody.Checked
                    SearchMelody(True)
                Case rbSearchText.Checked
                    SearchText(True)
                Case rbCopy.Checked
                    searchCopyright(True)
            End Select
        Catch ex As Exception
            GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
    End Sub

#Region "PlayList"

    Private Sub tsbPreviewPL_Click(sender As Object, e As EventArgs) Handles tsbPreviewPL.Click
        PreviewPL()
    End Sub

    Private Sub tsmOpenPL_Click(sender As Object, e As EventArgs) Handles tsmOpenPL.Click
        OpendbPlaylist()
    End Sub

    Private Sub tsmPreviewPL_Click(sender As Object, e As EventArgs) Handles tsmPreviewPL.Click
        PreviewPL()
    End Sub

    Private Sub tsbRenamePL_Click(sender As Object, e As EventArgs) Handles tsbRenamePL.Click
        renamePL()
    End Sub

    Private Sub tsmDeletePL_Click(sender As Object, e As EventArgs) Handles tsmDeletePL.Click
        DeletePl()
    End Sub

    Private Sub tsmRefreshPL_Click(sender As Object, e As EventArgs) Handles tsmRefreshPL.Click
        refreshPlaylists()
    End Sub

    Private Sub tsmRenamePL_Click(sender As Object, e As EventArgs) Handles tsmRenamePL.Click
        renamePL()
    End Sub
    ''' <summary>
    ''' Works on the playlist under the binding source's current row. It shows that playlist in a
    ''' modal viewer and opens it in the form when the viewer returns OK.
    ''' </summary>
    Private Sub PreviewPL()
        If dgSavedPL.SelectedRows.Count > 0 Then
            Try
                Dim tPLid As Integer = CInt(PlaylistsBindingSource.Current("PLID"))
                Dim tViewPL As ViewPlaylist = New ViewPlaylist(tPLid)
                tViewPL.lblPLname.Text = PlaylistsBindingSource.Current("PLName").ToString
                tViewPL.ShowDialog()
                If tViewPL.DialogResult = DialogResult.OK Then OpendbPlaylist()
            Catch ex As Exception
                GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Asks for a new name, prefilled with the current one, and keeps only the first 30 characters,
    ''' so a 35-character entry loses its last 5. An empty result (as from Cancel) or an unchanged
    ''' name does nothing. Otherwise it updates the database, refills the grid with mbFirst cleared,
    ''' and renames the open playlist too if it is the same one.
    ''' </summary>
    Private Sub renamePL()
        Dim PLName As String = ""
        Dim PLid As Integer
        If dgSavedPL.SelectedRows.Count > 0 Then
            Try
                PLid = CInt(PlaylistsBindingSource.Current("PLID"))
                PLName = InputBox(LanguageStrings.getLangPLMsg("Enter a name for this Playlist"), LanguageStrings.getLangPLMsg("Name of Playlist"), CType(PlaylistsBindingSource.Current("PLName"), String))
                PLName = Mid(PLName, 1, 30)
                If PLName <> "" And PLName <> PlaylistsBindingSource.Current("PLName") Then
                    PlaylistsTableAdapter.Update(PLName, PLid)
                    mbFirst = False
                    PlaylistsTableAdapter.Fill(VeldaRaDataSet.Playlists)
                    ' Refilling moves the binding position, so the renamed row is found again by
                    ' PLID; if it is not found (-1) the position is left as is.
                    Dim pos As Integer = PlaylistsBindingSource.Find("PLID", PLid)
                    If pos >= 0 Then PlaylistsBindingSource.Position = pos
                    mbFirst = True
                    If curPlaylist IsNot Nothing Then
                        If curPlaylist.PLID = PLid And curPlaylist.PlaylistName <> PLName Then
                            curPlaylist.PlaylistName = PLName
                            lblPlaylist.Text = PLName
                        End If
                    End If
                End If
            Catch ex As Exception
                gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
        End If

    End Sub


    Private Sub dgSavedPL_DoubleClick(sender As Object, e As EventArgs) Handles dgSavedPL.DoubleClick
        OpendbPlaylist()
    End Sub

    ''' <summary>
    ''' The open tab decides which list must have a selection: 0 titles, 1 search results, 2 index.
    ''' Any other tab adds nothing.
    ''' </summary>
    Private Sub tsbAddtoPL_Click(sender As Object, e As EventArgs) Handles tsbAddtoPL.Click
        Try
            If curSong Is Nothing Then Exit Sub
            Select Case tcSongs.SelectedIndex
                Case 0
                    If lbTitles.SelectedItem IsNot Nothing Then AddToPlaylist()
                Case 1
                    If lbSearch.SelectedItem IsNot Nothing Then AddToPlaylist()
                Case 2
                    If lbIndex.SelectedItem IsNot Nothing Then AddToPlaylist()
            End Select
        Catch ex As Exception
            GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
    End Sub
    Private Sub tsExportPLsongs_Click(sender As Object, e As EventArgs) Handles tsExportPLsongs.Click
        PL_createPMzip()
    End Sub


    ''' <summary>
    ''' Opens the current song in a maximized MDI child editor in tag-editing mode on the details
    ''' node. mbFirst is cleared while the editor is shown.
    ''' </summary>
    Private Sub btnEditTags_Click(sender As Object, e As EventArgs) Handles btnEditTags.Click
        If curSong Is Nothing Then
            Exit Sub
        End If
        Dim SongEd As New SongEditor
        SongEd.Text = curSong.CurrentTitle
        SongEd.MdiParent = MDIMain
        SongEd.maintSong = curSong
        SongEd.mbEdit = True
        SongEd.mbEditTags = True
        SongEd.WindowState = FormWindowState.Maximized
        SongEd.strCurrentNodeName = "nodeDetails"
        mbFirst = False
        SongEd.Show()
        mbFirst = True


    End Sub
#End Region

    Private Sub melodyhelp()
        Dim myMsg As String = ("This is used to search for a song. " & vbCrLf &
                        "If you can hum the tune you can find the song! All you need to know is whether the pitch of each note is higher, lower or the same as the previous note." & vbCrLf &
                        "For example, in ‘Amazing Grace’, the second note goes up, so type ‘u’. The third note also goes up, so type another ‘u’. The fourth note goes down, so type ‘d’, and so on until you have ‘uududdd‘." & vbCrLf &
                        "Enter the first seven pitch changes. Leave blank if not required or unknown.")
        Dim mHelp As New QuickHelp(myMsg, "", "", "", False)
        mHelp.ShowDialog()
    End Sub

#Region "Links Panel"

#Region "scrolling links"
    ''' <summary>
    ''' Moves the links strip 32 pixels right per call, stopping with its left edge at the left
    ''' button's right edge. For example, with that edge at 30, Left -50 becomes -18 and Left 10
    ''' snaps to 30.
    ''' </summary>
    Private Sub LinksScrollRight()
        If flLinks.Left < btnLeftScroll.Right Then
            Dim Leftmost As Integer = flLinks.Left
            If flLinks.Left < btnLeftScroll.Right - 32 Then
                flLinks.Left = Leftmost + 32
            Else
                flLinks.Left = btnLeftScroll.Right
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of LinksScrollRight: moves the strip 32 pixels left, but never so far that its right
    ''' edge passes the right button's left edge.
    ''' </summary>
    Private Sub LinksScrollLeft()
        If flLinks.Right > btnRightScroll.Left Then
            Dim Leftmost As Integer = flLinks.Left
            If flLinks.Right > btnRightScroll.Left + 32 Then
                flLinks.Left = Leftmost - 32
            Else
                flLinks.Left = btnRightScroll.Left - flLinks.Width
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the step in the direction recorded by whichever scroll button was pressed.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If mbLinkScrollLeft Then
            LinksScrollLeft()
        Else
            LinksScrollRight()
        End If
    End Sub

    ''' <summary>
    ''' One step happens at once on press and the timer repeats it while the button is held; MouseUp
    ''' or MouseLeave stops it.
    ''' </summary>
    Private Sub btnRightScroll_MouseDown(sender As Object, e As MouseEventArgs) Handles btnRightScroll.MouseDown
        LinksScrollLeft()
        mbLinkScrollLeft = True
        Timer1.Enabled = True
    End Sub

    Private Sub btnLeftScroll_MouseDown(sender As Object, e As MouseEventArgs) Handles btnLeftScroll.MouseDown
        LinksScrollRight()
        mbLinkScrollLeft = False
        Timer1.Enabled = True
    End Sub

    Private Sub btnLeftScroll_MouseLeave(sender As Object, e As EventArgs) Handles btnLeftScroll.MouseLeave
        If Timer1.Enabled Then Timer1.Enabled = False
    End Sub

    Private Sub btnLeftScroll_MouseUp(sender As Object, e As MouseEventArgs) Handles btnLeftScroll.MouseUp
        Timer1.Enabled = False
    End Sub

    Private Sub btnRightScroll_MouseLeave(sender As Object, e As EventArgs) Handles btnRightScroll.MouseLeave
        Timer1.Enabled = False
    End Sub

    Private Sub btnRightScroll_MouseUp(sender As Object, e As MouseEventArgs) Handles btnRightScroll.MouseUp
        Timer1.Enabled = False
    End Sub

#End Region

    Private Sub npps_ValueChanged(sender As Object, e As EventArgs)
        If mbFirst Then
            setPictureBoxes()
        End If
    End Sub

    ''' <summary>
    ''' After the icon dialog returns OK, the link is recorded through spSongLinkUpdated. SLinks is
    ''' set to Nothing before displaySongLinks reads it again. A False result and an exception show
    ''' the same warning.
    ''' </summary>
    Private Sub AddWebLinkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddWebLinkToolStripMenuItem.Click
        If curSong IsNot Nothing Then
            Dim mAddIcon As New assignLinkIcons(curSong.SongID)
            mAddIcon.ShowDialog()
            If mAddIcon.DialogResult = DialogResult.OK Then
                Try
                    If getIcon.spSongLinkUpdated("insert", curSong.SongID) Then
                        curSong.SLinks = Nothing
                        displaySongLinks()
                    Else
                        showWarningMessagbox(LanguageStrings.getLangMessage("Unable to assign icon"), LanguageStrings.getLangMessage("Cannot assign this icon"), "OK", "")
                    End If
                Catch ex As Exception
                    showWarningMessagbox(LanguageStrings.getLangMessage("Unable to assign icon"), LanguageStrings.getLangMessage("Cannot assign this icon"), "OK", "")
                End Try
            End If
        End If
    End Sub

    'New Link code
    Private Sub displaySongLinks()
        ' With no current song nothing happens. Otherwise the old link buttons are removed one at
        ' a time until the array is empty, the panel is cleared, and a fresh array adds a button
        ' for each of the song's links. The group box shows only when there is at least one link.
        If curSong IsNot Nothing Then
            If pLinkArray IsNot Nothing Then
                Do While pLinkArray.Count > 0
                    pLinkArray.Remove()
                Loop
            End If
            flLinks.Controls.Clear()
            pLinkArray = New linkArray2(flLinks)
            With curSong.SLinks

                For Each tLink As LinkIcon In curSong.SLinks
                    pLinkArray.AddNewLinkBtn(tLink)
                Next
                If .Count > 0 Then
                    gbLinks.Visible = True
                Else
                    gbLinks.Visible = False
                End If
            End With
            ResizeFLPanel()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Non-numeric text falls back to the first entry when the list has rows. While mbFirst is set,
    ''' the value is stored for the current display mode (0 chords, 1 music, 2 both) on both curSong
    ''' and its entry in curSongs, keyed by the SongID string. mbchg is set and the pictures are
    ''' laid out again.
    ''' </summary>
    Private Sub cbapps_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbapps.SelectedIndexChanged
        If Not IsNumeric(cbapps.Text) And cbapps.DropDownListView.RowCount > 0 Then
            cbapps.SelectedIndex = 0
        End If
        If mbFirst = True Then
            mbchg = True
            Select Case intCurDisplay
                Case 0

                    curSong.ppsChords = CInt(cbapps.Text)
                    CType(curSongs(CStr(curSong.SongID)), Song).ppsChords = CInt(cbapps.Text)
                Case 1
                    curSong.ppsMusic = CInt(cbapps.Text)
                    CType(curSongs(CStr(curSong.SongID)), Song).ppsMusic = CInt(cbapps.Text)
                Case 2
                    curSong.ppsBoth = CInt(cbapps.Text)
                    CType(curSongs(CStr(curSong.SongID)), Song).ppsBoth = CInt(cbapps.Text)
            End Select
            chgpps()
            setPictureBoxes()
        End If
    End Sub

    ''' <summary>
    ''' After the library dialog returns OK, it counts SongBook rows for this song in that library,
    ''' comparing right-trimmed book names. A count above zero only shows a message. Otherwise it
    ''' inserts the row, stamps the song's maintdate, and adds the library to the song's list before
    ''' refreshing its tags.
    ''' </summary>
    Private Sub AddToLibraryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToLibraryToolStripMenuItem.Click
        If curSong IsNot Nothing Then
            NewLibrary.ShowDialog()
            If NewLibrary.DialogResult = DialogResult.OK Then
                Try
                    Using Myconnection As New VistaDBConnection(dbConnections.curConString)
                        Myconnection.Open()
                        Dim myCommand As New VistaDBCommand
                        With myCommand
                            .Connection = Myconnection
                            .CommandType = CommandType.Text
                            .CommandText = "SELECT Count(SongID) from SongBook where rtrim(BookName) = '" & Replace(curLibrary.BookName, "'", "''") & "' and SongID = " & curSong.SongID
                            Try
                                ' Errors in the count or inserts are shown by the inner Catch, so
                                ' the connection is still closed after it.
                                Dim intcount As Integer = CInt(.ExecuteScalar().ToString)
                                If intcount > 0 Then
                                    GlobalVar.showInfoMessage(LanguageStrings.getLangLibMsg("Song is already in Library '") & curLibrary.BookName & "'", LanguageStrings.getLangLibMsg("Song not added to library"), "OK", "")
                                Else
                                    With curLibrary
                                        myCommand.CommandText = "Insert into Songbook(SongID, SongNo, BookName) values(" & curSong.SongID & ",'" & Replace(.librarySongNo, "'", "''") & "', '" & Replace(.BookName, "'", "''") & "')"
                                        myCommand.ExecuteNonQuery()
                                        myCommand.CommandText = "Update Songs set maintdate = GETDATE() where songID = " & curSong.SongID
                                        myCommand.ExecuteNonQuery()
                                    End With
                                    curSong.mySongLibraries.Add(curLibrary)
                                    setTags(curSong)
                                End If
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                            Myconnection.Close()
                        End With
                    End Using

                Catch ex As Exception
                    GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only on the first Shown event. It sets splitter positions and, if a song is loaded,
    ''' shows the image panel and its GdViewer controls. It then reads the screen scaling factor,
    ''' keeping 1.0 if that call fails and raising anything below 1.0 to 1.0. A factor such as 1.25
    ''' opens the DPI dialog unless the user's dpiAwareSetting is 1.
    ''' </summary>
    Private Sub SelectSong_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If mbShowFirst Then
            mbShowFirst = False
            changeSplitterPositions()
            If curSong IsNot Nothing Then
                pnlDisplayImg.Visible = True
                resizePanels()
                For Each igd As Object In pnlDisplayImg.Controls
                    If TypeOf igd Is GdViewer Then
                        igd.Visible = True
                    End If
                Next
            End If
            'fix screen resolution

            Dim pct As Double = 1.0
            Try
                pct = NativeMethods.GetWindowsScreenScalingFactor(False)
            Catch ex As Exception

            End Try
            If pct < 1.0 Then pct = 1.0
            If pct > 1 And CurrentUser.dpiAwareSetting <> 1 Then
                Dim fdpi As New frmDPIaware
                fdpi.ShowDialog()
            End If


        End If
    End Sub

End Class
