' Lets the user browse songs offered by a remote chart API, preview the details of one, and save
' the downloaded chord chart as a new song in the local VistaDB database. Loading the form posts
' for the song list and binds it to the grid. Selecting a row posts for that song's details, which
' become curDownloadSong. The Download button then posts for a file link, fetches the chart text,
' and hands it to setWRSong, which parses it and writes it through InsertSong. A download needs a
' finished detail request first, because the link request sends the element id taken from those
' details; closing the form refreshes the main window if anything was saved.
Imports Newtonsoft.Json

Imports System.Net.Http

Public Class WRSongs
    ''' <summary>
    ''' User whose key goes into every API post and whose remaining_downloads count decides whether
    ''' Download can be enabled; the constructor replaces this default instance.
    ''' </summary>
    Public thisWRuser As New WRuser
    ''' <summary>
    ''' Grid data source taken from a successful list reply; it stays Nothing when the list cannot
    ''' be loaded, which Load checks to show a notice.
    ''' </summary>
    Dim songlist As List(Of WRSong)
    ''' <summary>
    ''' Endpoint read from settings; the list, detail and download-link requests all post to it.
    ''' </summary>
    Dim urlToPost As String = My.Settings.ChartApiUrl
    ''' <summary>
    ''' Reused by QueryRowHeight for every row; autoHeight below receives the measured height from
    ''' each call.
    ''' </summary>
    Dim autoFitOptions As New Syncfusion.WinForms.DataGrid.RowAutoFitOptions()
    Dim autoHeight As Integer
    ''' <summary>
    ''' Row last selected in the grid; its id is sent by the detail and download-link requests, and
    ''' its Downloaded flag is set after a successful save.
    ''' </summary>
    Dim curWRSong As WRSong
    ''' <summary>
    ''' Built from the detail reply of the current selection; the download step later fills songurl
    ''' and chordtext, and setWRSong and InsertSong read it.
    ''' </summary>
    Dim curDownloadSong As WRDownloadSong
    ''' <summary>
    ''' Replaced on each new selection and cancelled on the next one, so a reply for an older
    ''' selection can be recognised and dropped.
    ''' </summary>
    Dim cts As System.Threading.CancellationTokenSource
    Dim isstarted As Boolean = False
    ''' <summary>
    ''' One HttpClient shared by all four requests; Load adds its Accept header once and the header
    ''' stays for later posts.
    ''' </summary>
    Dim client As HttpClient = New HttpClient()
    Dim busyIndicator As Syncfusion.WinForms.Core.Utils.BusyIndicator = New Syncfusion.WinForms.Core.Utils.BusyIndicator
    ''' <summary>
    ''' Created in code, not by the designer, and placed inside tbSearch by Load and Shown, where it
    ''' acts as a search icon or a clear button.
    ''' </summary>
    Dim IconPanel As Panel = New System.Windows.Forms.Panel
    ''' <summary>
    ''' Title of the most recently saved song; when it is non-empty at close, the main window is
    ''' asked to refresh to it.
    ''' </summary>
    Dim lastUpdateSong As String = ""
    ''' <summary>
    ''' Set by InsertSong when a step fails and shown by setWRSong in the notice label.
    ''' </summary>
    Dim errmessage As String = ""
    ''' <summary>
    ''' Lines produced from the last downloaded chart, kept in the field rather than a local.
    ''' </summary>
    Dim lLines As New List(Of songlines)

    ''' <summary>
    ''' Takes the signed-in user, whose key and download count every later request and check rely
    ''' on.
    ''' </summary>
    Public Sub New(wru As WRuser)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        thisWRuser = wru
        ' Closes the login form once this form has been constructed for the user it returned.
        WRlogin.Close()

    End Sub

    ''' <summary>
    ''' Empties the shared GUID table that Load filled; if at least one song was saved, sets the
    ''' global refresh flag and passes the last saved title to the main window.
    ''' </summary>
    Private Sub WRSongs_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        checkGUID.dt.Clear()
        If lastUpdateSong <> "" Then
            gRefreshSongs = True
            MDIMain.RefreshSongs(lastUpdateSong)
        End If
    End Sub

    ''' <summary>
    ''' Sizes the icon as a square matching the search box height and puts it against the right edge
    ''' with a 3 pixel gap; for a box 24 high and 200 wide the panel is 24 by 24 at x = 173.
    ''' </summary>
    Private Sub WRSongs_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim hwnd As Integer = tbSearch.Height
        IconPanel.Size = New System.Drawing.Size(hwnd, hwnd)
        IconPanel.Location = New System.Drawing.Point(tbSearch.Width - IconPanel.Width - 3, 0)
        IconPanel.BackgroundImageLayout = ImageLayout.Stretch
        IconPanel.BackgroundImage = My.Resources._036search
        IconPanel.Cursor = System.Windows.Forms.Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Acts only when there is search text: clearing it fires TextChanged, which clears the search
    ''' and the selection, then the icon returns to the magnifier and the details and Download
    ''' button are reset if nothing is selected.
    ''' </summary>
    Private Sub IconPanel_Click(sender As Object, e As EventArgs)
        If tbSearch.Text <> String.Empty Then

            tbSearch.Text = String.Empty
            setSearchIcon()

            If sfdgtitles.SelectedItems.Count = 0 Then
                rtbSongDtls.Text = ""
                btnDownload.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Magnifier and arrow cursor for an empty box, cross for a box with text, so the same panel
    ''' reads as search or clear.
    ''' </summary>
    Private Sub setSearchIcon()
        If tbSearch.Text.Length = 0 Then
            IconPanel.BackgroundImage = My.Resources._036search
            tbSearch.Cursor = System.Windows.Forms.Cursors.Arrow
        Else
            IconPanel.BackgroundImage = My.Resources._019cross
            tbSearch.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Turns lines with inline bracketed chords into a chord line placed above the matching lyric
    ''' line, padding the chord line so each chord sits over the lyric column where it appeared.
    ''' </summary>
    Private Function ConvertOnsong(lststr As List(Of String)) As List(Of songlines)
        Dim midlines As New List(Of songlines)
        For Each lstr As String In lststr
            Dim lpos As Integer = 0
            Dim lpos2 As Integer = 0
            Dim lspos As Integer = 0
            Dim chordline As String = ""
            Dim songline As String = ""
            Dim lastchordlen As Integer = 0
            Dim chordtext As String = ""
            Dim spacetext As String = ""
            Dim testchar As String = ""
            Try
                ' A line of at least two characters that starts with "{" and ends with "}" is
                ' treated as a directive and blanked, so it still produces one empty lyric line.
                If lstr.Length > 1 AndAlso (lstr.Substring(0, 1) = "{" And lstr.Substring(lstr.Length - 1, 1) = "}") Then
                    'pick up any comments
                    lstr = ""
                Else

                    ' lspos is the next unread position in the source line; each pass consumes
                    ' lyric text up to and including one bracketed chord, or the whole remainder
                    ' when no complete chord is left.
                    Do While lspos < lstr.Length
                        lpos = lstr.IndexOf("[", lspos)
                        If lpos >= 0 Then
                            lpos2 = lstr.IndexOf("]", lpos)
                            ' An opening bracket with no closing bracket is kept as plain lyric
                            ' text, bracket included.
                            If lpos2 >= 0 Then
                                'get the chordname
                                chordtext = lstr.Substring(lpos + 1, lpos2 - lpos - 1)
                                ' The gap is the lyric text just consumed minus the width of the
                                ' previous chord already in the chord line; for "[G]Amazing
                                ' [D]grace" the second gap is 11 - 3 - 1 = 7, giving "G" plus
                                ' seven spaces, so "D" lands at column 8 above "grace".
                                If (lpos - lspos - lastchordlen) > 0 Then
                                    spacetext = New String(" "c, lpos - lspos - lastchordlen)  'pad the postion of the chord 
                                Else
                                    ' When the lyric text between two chords is no wider than the
                                    ' previous chord, one space still separates them, so the chord
                                    ' line drifts right of the lyric there; a chord at the very
                                    ' start of the line gets no space.
                                    If lpos > 0 Then
                                        spacetext = " "  'add at least one space between chords
                                    Else
                                        spacetext = ""
                                    End If
                                End If
                                chordline &= spacetext & chordtext
                                ' Only the text before the bracket goes to the lyric line; the
                                ' bracketed chord itself is removed from it.
                                songline &= lstr.Substring(lspos, lpos - lspos)
                                lastchordlen = chordtext.Length
                                lspos = lpos2 + 1
                            Else
                                songline &= lstr.Substring(lspos)
                                lspos = lstr.Length
                            End If

                        Else
                            songline &= lstr.Substring(lspos)
                            lspos = lstr.Length
                        End If
                    Loop
                End If
            Catch ex As Exception

            End Try


            ' Each input line yields one lyric entry, preceded by a chord entry only when chords
            ' were found, so n lines give between n and 2n entries; an exception in a line still
            ' adds whatever had been built before it.
            If chordline = "" Then
                midlines.Add(New songlines With {.IsChordLine = False, .LineText = songline, .IsItalic = False})
            Else
                midlines.Add(New songlines With {.IsChordLine = True, .LineText = chordline, .IsItalic = False})
                midlines.Add(New songlines With {.IsChordLine = False, .LineText = songline, .IsItalic = False})
            End If
        Next

        Return midlines
    End Function

    ''' <summary>
    ''' Parses downloaded chart text into a Song and saves it: header lines before the first blank
    ''' line are searched for the key, and every line after it becomes the song body.
    ''' </summary>
    Private Sub setWRSong(strchordpo As String)
        Dim Sg As New Song()
        Sg.SongID = 0
        Sg.fSize = 12
        Sg.sLanguage = 0
        Sg.DisplayCapoChords = False
        Sg.SongKey = New SongKey(0)
        With Sg
            ' Starting key comes from the grid row's key list; a valid key line in the chart
            ' header replaces it below.
            If curWRSong.Keys <> "" Then .SongKey.CurrentKey = curWRSong.key(0)
            .Notes = curDownloadSong.Notes
            .CCLINumber = curDownloadSong.ccli
            .defTitle = curDownloadSong.songTitle
            .FirstLine = .defTitle
            .Tempo = curDownloadSong.tempo
            .Author = curDownloadSong.authorlist
            .CopyInfo = curDownloadSong.copyinfo
            .songGUID = curDownloadSong.songGUID
        End With
        ' Hidden, wide, non-wrapping boxes used only to turn plain text into RTF, so long chord
        ' lines are kept on one line.
        Dim rtb1 As New RichTextBox With {.Visible = False, .WordWrap = False, .Width = 5000, .Height = 2000}
        ' The font set on the empty selection applies to the text later inserted through
        ' SelectedText, so the lyrics RTF comes out in Arial 24.
        Dim rtbLyrics As New RichTextBox With {.SelectionFont = New Font("Arial", 24, FontStyle.Regular), .Visible = False, .WordWrap = False, .Width = 5000, .Height = 2000}
        Dim lkey As String = ""
        Dim lyrpage As Boolean = False
        Dim clist As New List(Of String)
        Using reader As System.IO.StringReader = New System.IO.StringReader(strchordpo)
            Do While True
                Dim sline As String = reader.ReadLine()
                If sline Is Nothing Then
                    Exit Do
                Else
                    ' Once the first whitespace-only line is seen, every remaining line goes to
                    ' the body, blank lines included; header lines are never added to the body.
                    If Not lyrpage Then
                        ' Only the first header line longer than seven characters that begins with
                        ' "key:" in any case and holds a bracketed value sets the key; "Key: [Em]"
                        ' gives brackets at 5 and 8, so Mid from position 7 for 2 characters
                        ' returns "Em".
                        If sline.Length > 7 And lkey = "" Then
                            If Mid(sline, 1, 4).ToLower = "key:" Then
                                Dim lpos As Integer = sline.IndexOf("[", 1)
                                If lpos >= 0 Then
                                    Dim lpos2 As Integer = sline.IndexOf("]", lpos)
                                    If lpos2 > 0 Then
                                        'valid key entry
                                        lkey = Mid(sline, lpos + 2, lpos2 - lpos - 1)
                                        Sg.SongKey.CurrentKey = lkey
                                    End If
                                End If

                            End If
                        End If
                        If Trim(sline).Length = 0 Then
                            lyrpage = True
                        End If
                    Else
                        ' Trailing spaces are dropped from each body line before conversion.
                        clist.Add(RTrim(sline))
                    End If
                End If

            Loop
        End Using
        lLines = ConvertOnsong(clist)

        ' The adjusted list is read below, where an entry whose text is "<page break>" is treated
        ' as a marker rather than as lyrics.
        Dim templist As List(Of songlines) = AutoLines(lLines, 64, CurrentUser.maxLines)
        Dim sbtext As New System.Text.StringBuilder
        Dim lyricstext As New System.Text.StringBuilder

        Dim nextpageformat As Boolean = False
        ' Every entry, chord or lyric, goes into the chord sheet text; only non-chord or empty
        ' entries are considered for the lyrics text.
        For Each ln In templist
            sbtext.AppendLine(ln.LineText)
            If Not ln.IsChordLine Or ln.LineText = "" Then
                'this line is not a chord line so assume lyrics, so remove chords
                Dim wanted As Boolean = True
                ' The marker writes a blank line into the lyrics and switches the song to the
                ' page-break settings chosen after the loop.
                If ln.LineText = "<page break>" Then
                    wanted = False
                    nextpageformat = True
                    lyricstext.AppendLine("")

                End If
                If InStr(ln.LineText, "/") >= 0 Then
                    'check for and remove leading chord marker "/"
                    ln.LineText = Trim(Replace(ln.LineText, "/", ""))
                    If ln.LineText = "" Then
                        wanted = False
                    End If
                End If
                If wanted Then
                    lyricstext.AppendLine(ln.LineText)
                End If
            End If
        Next
        ' The chord sheet is stored both as RTF for display and as plain text, which InsertSong
        ' writes to the @ChordSheet parameter.
        rtb1.AppendText(sbtext.ToString)
        Sg.SongFile = rtb1.Rtf
        curDownloadSong.chordtext = rtb1.Text

        rtbLyrics.SelectedText = lyricstext.ToString
        Sg.LyricsFile = rtbLyrics.Rtf
        Sg.Lyrics = rtbLyrics.Text

        ' A trailing "m" on a key of two or more characters marks a minor key: "Em" becomes key
        ' "E" with Minor True, "Bb" stays as is with Minor False, and a one-letter key leaves
        ' Minor untouched.
        Dim ltone As String = Sg.SongKey.CurrentKey
        If ltone.Length > 1 Then
            If Mid(ltone, ltone.Length).ToLower = "m" Then
                Sg.SongKey.CurrentKey = Mid(ltone, 1, ltone.Length - 1)
                Sg.SongKey.Minor = True
            Else
                Sg.SongKey.Minor = False

            End If
        End If
        Sg.SongKey.setflat(Sg.SongKey.CurrentKey)
        ' MusicKey is copied after the minor suffix has been removed, so both key fields hold the
        ' same root.
        Sg.MusicKey = Sg.SongKey.CurrentKey
        ' The two page-count and page-image settings are chosen only by whether a page break
        ' marker was met.
        If nextpageformat Then
            Sg.ppsChords = 2
            Sg.ImgToPage = 10201
        Else
            Sg.ppsChords = 1
            Sg.ImgToPage = 10101
        End If
        ''ADD THE SONG TO THE DATABASE
        Try
            ' On failure the notice shows the error InsertSong recorded; on success the selected
            ' row and curWRSong are marked downloaded so the grid checkbox shows it and the button
            ' stays disabled if the row is selected again.
            If Not InsertSong(Sg) Then
                lblNotice.Text = "Error adding song:" & Environment.NewLine & errmessage
            Else
                'display the song updated
                lblNotice.Text = "Song " & Sg.defTitle & " has been downloaded to All Songs."
                lastUpdateSong = Sg.defTitle
                DirectCast(sfdgtitles.SelectedItem, WRSong).Downloaded = True
                curWRSong.Downloaded = True

                ' The remaining count is lowered on the in-memory user object and shown straight
                ' away in the info label.
                thisWRuser.remaining_downloads -= 1
                lblInfo.Text = thisWRuser.name & " - Downloads remaining: " & thisWRuser.remaining_downloads

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error adding song")
        End Try

        ' The hidden boxes are never added to a form, so they are disposed here once their RTF has
        ' been read.
        rtb1.Dispose()
        rtbLyrics.Dispose()
    End Sub

    ''' <summary>
    ''' Debounces the search: each change stops and restarts the timer, so the grid is searched only
    ''' after typing pauses; clearing the box removes the search and the selection at once without
    ''' waiting.
    ''' </summary>
    Private Sub tbSearch_TextChanged(sender As Object, e As EventArgs) Handles tbSearch.TextChanged
        _timer.Stop()
        If tbSearch.Text = "" Then
            sfdgtitles.SearchController.ClearSearch()
            sfdgtitles.ClearSelection()
        Else
            Try
                If Not _timer.Enabled Then _timer.Enabled = True
                _timer.Start()
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Stopping first makes each pause run one search; the grid filters on the name and Artists
    ''' columns set in setgrid, and if the filter leaves nothing selected the details and Download
    ''' button are reset.
    ''' </summary>
    Private Sub _timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        _timer.Stop()
        IconPanel.BackgroundImage = My.Resources._019cross
        sfdgtitles.SearchController.Search(tbSearch.Text)
        If sfdgtitles.SelectedItems.Count = 0 Then
            rtbSongDtls.Text = ""
            btnDownload.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Adds a summary row at the top of the grid counting the items in the name column, shown as
    ''' for example "Total songs : 1,234".
    ''' </summary>
    Private Sub setsummaries()
        Dim topSummaryrow As New Syncfusion.WinForms.DataGrid.GridTableSummaryRow With
                        {.Name = "TableSummary", .ShowSummaryInRow = False, .Position = Syncfusion.WinForms.DataGrid.Enums.VerticalPosition.Top}

        Dim songCount As Syncfusion.WinForms.DataGrid.GridSummaryColumn = New Syncfusion.WinForms.DataGrid.GridSummaryColumn() With
                      {.Name = "Songcount", .SummaryType = Syncfusion.Data.SummaryType.CountAggregate, .Format = "Total songs : {Count:N0}", .MappingName = "name"}
        topSummaryrow.SummaryColumns.Add(songCount)
        sfdgtitles.TableSummaryRows.Add(topSummaryrow)
    End Sub
    ''' <summary>
    ''' Binds songlist to the grid, so it must run after songlist is set; with column generation
    ''' off, only the columns added here appear, and the Downloaded checkbox shows the flag
    ''' setWRSong sets after a save.
    ''' </summary>
    Private Sub setgrid()
        With sfdgtitles
            .EnableDataVirtualization = True
            .AutoGenerateColumns = False
            'work out columns to populate and the order
            .ShowRowHeader = False
            .DataSource = songlist
            .ShowBusyIndicator = True
            .NavigationMode = Syncfusion.WinForms.DataGrid.Enums.NavigationMode.Cell
            .Columns.Add(New Syncfusion.WinForms.DataGrid.GridNumericColumn() With {.MappingName = "id", .HeaderText = "", .Visible = False})
            .Columns.Add(New Syncfusion.WinForms.DataGrid.GridCheckBoxColumn() With {.HeaderText = "", .Width = 60, .MappingName = "Downloaded", .HeaderImage = My.Resources.downloaded})
            .Columns.Add(New Syncfusion.WinForms.DataGrid.GridTextColumn() With {.MappingName = "name", .HeaderText = "Title", .Width = 240, .AllowTextWrapping = True})
            .Columns.Add(New Syncfusion.WinForms.DataGrid.GridTextColumn() With {.HeaderText = "Artists", .MappingName = "Artists", .Width = 260, .AllowTextWrapping = True})
            .Columns.Add(New Syncfusion.WinForms.DataGrid.GridTextColumn() With {.HeaderText = "Key", .MappingName = "Keys", .Width = 75})
            .Columns.Add(New Syncfusion.WinForms.DataGrid.GridDateTimeColumn With {.MappingName = "modified", .HeaderText = "Modified", .Width = 120, .Pattern = CType(9, Syncfusion.WinForms.Input.Enums.DateTimePattern)})
            ' Filtering makes a search hide rows that do not match instead of only highlighting
            ' them.
            .SearchController.AllowFiltering = True
            .SearchController.SearchColumns.Add("name")
            .SearchController.SearchColumns.Add("Artists")
            .SummaryCalculationMode = CType(1, Syncfusion.Data.CalculationMode)
            .Style.CheckBoxStyle.CheckedBorderColor = Color.Transparent
            .Style.CheckBoxStyle.UncheckedBorderColor = Color.Transparent
            .Style.CheckBoxStyle.CheckedBackColor = Color.Transparent
            .Style.CheckBoxStyle.CheckedTickColor = Color.CornflowerBlue
            .Style.CheckBoxStyle.UncheckedBackColor = Color.Transparent
        End With
    End Sub


    'only allow to autofit size
    Private Sub sfdgtitles_QueryRowHeight(sender As Object, e As Syncfusion.WinForms.DataGrid.Events.QueryRowHeightEventArgs) Handles sfdgtitles.QueryRowHeight
        ' Lets rows grow to fit wrapped title or artist text, but only when the measured height
        ' exceeds 24 pixels; smaller results keep the grid's default row height.
        If sfdgtitles.AutoSizeController.GetAutoRowHeight(e.RowIndex, autoFitOptions, autoHeight) Then
            If autoHeight > 24 Then
                e.Height = autoHeight
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the song, its title, its authors and a topic link inside one transaction on a new
    ''' connection; it commits only when Success is still true at the end and rolls back otherwise.
    ''' </summary>
    Private Function InsertSong(tsong As Song) As Boolean
        Dim Success As Boolean = False
        Dim recordsadded As Integer
        Dim songID As Integer = 0
        ' Cleared on entry so the caller never shows a message left from an earlier save.
        errmessage = ""
        Using vdb As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
            Try

                vdb.Open()
                Dim vdc As VistaDB.Provider.VistaDBCommand = vdb.CreateCommand
                Dim tran As VistaDB.Provider.VistaDBTransaction = vdb.BeginTransaction
                Try
                    vdc.CommandText = "AddSong"
                    vdc.CommandType = CommandType.StoredProcedure
                    vdc.Transaction = tran
                    With vdc
                        .Parameters.Clear()
                        'add the all the song parameters
                        Success = dbConnections.addAllparams(vdc)
                        .Parameters.Add("@CreateDate", VistaDB.VistaDBType.DateTime)
                        .Parameters("@CreateDate").Value = Date.Now
                        .Parameters.Add("@Identity", VistaDB.VistaDBType.Int)
                        If Success Then
                            ' The stored procedure returns the new song's id through this output
                            ' parameter, which links the title, authors and topic rows to the
                            ' song.
                            .Parameters("@Identity").Direction = ParameterDirection.Output
                            .Parameters("@Melody").Value = ""
                            .Parameters("@SongKey").Value = tsong.SongKey.CurrentKey
                            .Parameters("@Minor").Value = tsong.SongKey.Minor
                            .Parameters("@UseImage").Value = 0
                            .Parameters("@SongFile").Value = tsong.SongFile
                            .Parameters("@AudioPath").Value = ""
                            .Parameters("@Notes").Value = tsong.Notes
                            .Parameters("@FSize").Value = 12
                            .Parameters("@ImgToPage").Value = tsong.ImgToPage
                            .Parameters("@DefaultTitle").Value = tsong.defTitle
                            .Parameters("@Tempo").Value = tsong.Tempo
                            .Parameters("@Measure").Value = 4
                            .Parameters("@FirstLine").Value = tsong.FirstLine
                            .Parameters("@Author").Value = tsong.Author
                            .Parameters("@CopyrightInfo").Value = tsong.CopyInfo
                            .Parameters("@LyricsFile").Value = tsong.LyricsFile
                            .Parameters("@keyFlat").Value = tsong.SongKey.keyFlat
                            .Parameters("@DefaultDisplay").Value = 0
                            .Parameters("@SongType").Value = 0
                            .Parameters("@CapoKey").Value = tsong.SongKey.CurrentKey
                            .Parameters("@DisplayCapo").Value = 0
                            .Parameters("@TopicList").Value = "WorshipReady.com"
                            .Parameters("@Bibleref").Value = ""
                            .Parameters("@SBSong").Value = 0
                            .Parameters("@MaintDate").Value = Date.Now
                            .Parameters("@songGUID").Value = tsong.songGUID
                            .Parameters("@publisherID").Value = 12
                            .Parameters("@PMboxID").Value = 0
                            .Parameters("@ChordSheet").Value = curDownloadSong.chordtext
                            .Parameters("@LyricsText").Value = tsong.Lyrics
                            .Parameters("@CCLINumber").Value = tsong.CCLINumber
                            .Parameters("@Language").Value = 0
                            .Parameters("@DisplayHorizontal").Value = 1
                            .Parameters("@ppsBoth").Value = 1
                            .Parameters("@ppsChords").Value = tsong.ppsChords
                            .Parameters("@ppsMusic").Value = 1
                            .Parameters("@musicKey").Value = tsong.MusicKey
                            .Parameters("@songnumber").Value = ""
                            .Parameters("@disableprint").Value = 0
                            .Parameters("@disableupload").Value = 0
                        Else
                            gMsgResult = ShowMessageBox(dbConnections.ErrorMessage, getLangMessage("Error"), "OK", "")
                        End If
                    End With
                    If Success Then

                        ' The title is added only if exactly one row was written and the returned
                        ' id is positive; a title failure records its message and clears Success
                        ' so the whole transaction rolls back.
                        recordsadded = vdc.ExecuteNonQuery()
                        If recordsadded = 1 Then
                            songID = CInt(vdc.Parameters("@Identity").Value)
                            If songID > 0 Then
                                Try
                                    With vdc  'add the title
                                        .Parameters.Clear()
                                        .CommandText = "AddSongTitle"
                                        .CommandType = CommandType.StoredProcedure
                                        .Parameters.Add("@SongID", VistaDB.VistaDBType.Int)
                                        .Parameters("@SongID").Value = songID
                                        .Parameters.Add("@Title", VistaDB.VistaDBType.NVarChar)
                                        .Parameters("@Title").Value = tsong.defTitle
                                        vdc.ExecuteNonQuery()
                                    End With
                                Catch ex As Exception
                                    errmessage = "Titles - " & ex.Message
                                    Success = False
                                End Try
                            End If
                        End If


                        If recordsadded = 1 And Success Then

                            If Success AndAlso songID > 0 Then
                                'add the author
                                Dim vdc2 As VistaDB.Provider.VistaDBCommand
                                Try
                                    With vdc
                                        .Parameters.Clear()
                                        .CommandText = "AddSongAuthor"
                                        .CommandType = CommandType.StoredProcedure
                                        .Parameters.Add("@AuthorID", VistaDB.VistaDBType.Int)
                                        .Parameters.Add("@SongID", VistaDB.VistaDBType.Int)
                                        .Parameters("@SongID").Value = songID
                                        ' A second command runs AddAuthor while vdc keeps the
                                        ' AddSongAuthor parameters, so each author can be created
                                        ' and then linked inside the same loop.
                                        vdc2 = New VistaDB.Provider.VistaDBCommand("AddAuthor", vdb)
                                        vdc2.CommandType = CommandType.StoredProcedure
                                        With vdc2
                                            .Parameters.Add("@Surname", VistaDB.VistaDBType.NVarChar)
                                            .Parameters.Add("@Forename", VistaDB.VistaDBType.NVarChar)
                                            .Parameters.Add("@Identity", SqlDbType.Int)
                                            .Parameters("@Identity").Direction = ParameterDirection.Output
                                            ' Each composer name is split on single spaces: the
                                            ' last non-empty word becomes the surname and the
                                            ' earlier non-empty words the forename, so "Chris
                                            ' Tomlin" gives surname "Tomlin" and forename "Chris",
                                            ' and a one-word name gives only a surname.
                                            For Each s As String In curDownloadSong.authors
                                                Dim ath As New Author With {.AuthorID = 0, .Forename = "", .Surname = ""}
                                                Dim ls As String() = s.Split(New Char() {" "c})
                                                If ls.Count > 1 Then
                                                    'find the last name(Surname)
                                                    Dim cou As Integer = 0
                                                    cou = ls.Count - 1
                                                    Do While cou >= 0
                                                        If Trim(ls(cou)) <> "" Then
                                                            ath.Surname = ls(cou)
                                                            Exit Do
                                                        End If
                                                        cou = cou - 1
                                                    Loop
                                                    If ath.Surname <> "" Then
                                                        For l = 0 To cou - 1
                                                            'there are other names so assume the rest are forenames                  
                                                            If Trim(ls(l)) <> "" Then
                                                                If ath.Forename = "" Then
                                                                    ath.Forename = ls(l)
                                                                Else
                                                                    ath.Forename &= " " & ls(l)
                                                                End If
                                                            End If
                                                        Next
                                                    Else
                                                        ' Reached when every split part is blank, so the
                                                        ' surname is set to the first part.
                                                        ath.Surname = ls(0)
                                                    End If
                                                Else
                                                    ath.Surname = ls(0)
                                                End If

                                                .Parameters("@Surname").Value = ath.Surname
                                                .Parameters("@Forename").Value = ath.Forename
                                                recordsadded = .ExecuteNonQuery()
                                                'now add to the song record
                                                If recordsadded >= 0 Then
                                                    'get the authorid
                                                    ath.AuthorID = CInt(.Parameters("@Identity").Value)
                                                    If ath.AuthorID Then
                                                        vdc.Parameters("@AuthorID").Value = ath.AuthorID
                                                        vdc.ExecuteNonQuery()
                                                    End If
                                                End If
                                            Next
                                        End With
                                    End With
                                Catch ex As Exception
                                    ' A failure in any author records its message and clears
                                    ' Success, so the song and all its rows are rolled back.
                                    errmessage = "Authors - " & ex.Message
                                    Success = False
                                End Try
                            End If

                            ' Creates or fetches the fixed topic and links it to the song only
                            ' when a positive topic id comes back; an exception here is ignored
                            ' and leaves Success unchanged, so the song is still committed.
                            If Success AndAlso songID > 0 Then
                                'add the topic
                                Try
                                    With vdc
                                        .Parameters.Clear()
                                        .CommandText = "AddTopic"
                                        .CommandType = CommandType.StoredProcedure
                                        .Parameters.Add("@Topic", VistaDB.VistaDBType.NVarChar)
                                        .Parameters.Add("@Identity", VistaDB.VistaDBType.Int)
                                        .Parameters("@Identity").Direction = ParameterDirection.Output
                                        .Parameters("@Topic").Value = "WorshipReady.com"
                                        recordsadded = vdc.ExecuteNonQuery
                                        Dim topicid As Integer = CInt(vdc.Parameters("@Identity").Value)
                                        'now add the song -topic record
                                        If topicid > 0 Then
                                            .Parameters.Clear()
                                            .CommandText = "AddSongTopic"
                                            .CommandType = CommandType.StoredProcedure
                                            .Parameters.Add("@SongID", VistaDB.VistaDBType.Int)
                                            .Parameters("@SongID").Value = songID
                                            .Parameters.Add("@TopicID", VistaDB.VistaDBType.Int)
                                            .Parameters("@TopicID").Value = topicid
                                            recordsadded = vdc.ExecuteNonQuery
                                        End If
                                    End With
                                Catch ex As Exception

                                End Try
                            End If

                        End If
                    Else
                        errmessage = "Cannot set parameters"
                    End If
                    ' Success covers the song, title and author steps; any of them failing undoes
                    ' every row written so far.
                    If Success Then
                        'commit
                        tran.Commit()
                    Else
                        tran.Rollback()
                    End If

                Catch ex As Exception
                    Success = False
                    errmessage = "Song add Failed - " & ex.Message
                    tran.Rollback()
                End Try
            Catch ex As Exception

            End Try
            vdb.Close()
        End Using


        Return Success
    End Function

    ''' <summary>
    ''' Shows the help text in a modal dialog owned by this form, with a link to a help video.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim helpdetail As String = "The grid loads all the songs available for download from WorshipReady.com." & vbCrLf &
"The checkbox in the first column indicates whether the song has already been downloaded to this PC." & vbCrLf & vbCrLf &
"Use the search box to find the songs by title or artist." & vbCrLf &
"Select the song you want to download and press the Download button. You cannot download a song if it is already downloaded"

        Dim videoLink As String = "https://evsatorsoftware.zendesk.com/hc/en-gb/articles/360019405177-Help-Video-Auto-Pages-Go-to-Page-Reports-April-2021-update#wr"
        Dim frmhelp As New QuickHelp(helpdetail, "", "Watch a video on this feature", videoLink, True)
        frmhelp.Owner = Me
        frmhelp.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sizes the form, loads the GUIDs of songs already in the database into a shared table, then
    ''' requests the song list and builds the grid from it.
    ''' </summary>
    Private Async Sub WRSongs_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The form is set to 1060 pixels wide when the main window is at least that wide, and
        ' maximized otherwise.
        If MDIMain.Width >= 1060 Then
            Me.Width = 1060
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
        ' Parenting the panel to the search box makes it draw inside the box, at the position
        ' Shown later gives it.
        IconPanel.Parent = tbSearch
        Dim ds As New DataSet
        Try
            Using vdb As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
                Try
                    vdb.Open()
                    ' Fills the shared table that FormClosed clears; any database error is ignored
                    ' and the table is left as it was.
                    Dim da As New VistaDB.Provider.VistaDBDataAdapter("Select songGUID from Songs order by songGUID", vdb)
                    da.Fill(ds)
                    vdb.Close()
                    checkGUID.dt = ds.Tables(0)
                Catch ex As Exception

                End Try
            End Using
        Catch ex As Exception

        End Try

        ' IconPanel is a plain field rather than WithEvents, so its click handler has to be
        ' attached here instead of with Handles.
        AddHandler IconPanel.Click, AddressOf IconPanel_Click
        lblInfo.Text = thisWRuser.name & " - Downloads remaining: " & thisWRuser.remaining_downloads

        'start wait message
        If sfdgtitles.TableControl.IsHandleCreated Then busyIndicator.Show(sfdgtitles.TableControl)

        Try
            client.DefaultRequestHeaders.Accept.Add(New Headers.MediaTypeWithQualityHeaderValue("application/x-www-form-urlencoded"))
            Dim jsong As String
            ''get all the songs
            jsong = Await getSongListAsync()
            ' The grid is built only when the reply is non-empty, deserializes, and reports
            ' success "1"; in every other case songlist stays Nothing and the notice below is
            ' shown.
            If jsong <> "" Then
                Dim jsonresult As JsonSonglist = JsonConvert.DeserializeObject(Of JsonSonglist)(jsong)
                If jsonresult IsNot Nothing Then
                    If jsonresult.success = "1" Then
                        songlist = jsonresult.items
                        setsummaries()
                        setgrid()
                    End If

                End If
            End If
        Catch ex As Exception
            'error getting songlist
        End Try
        ' Placed after the Try, so a failed or refused list request also hides the indicator.
        busyIndicator.Hide()
        If songlist Is Nothing Then lblNotice.Text = "The song list could not be loaded"
    End Sub

    ''' <summary>
    ''' Chains the link request, the file download and setWRSong; GetSongUrlAsync disables the form
    ''' and shows the busy indicator, and both are restored after the Try so every outcome,
    ''' including an empty reply or an exception, leaves the form usable.
    ''' </summary>
    Private Async Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click
        Try
            Dim fileString As String = Await GetSongUrlAsync()
            If fileString <> "" Then
                Dim jsonfilestring As JsonDownloadLink = JsonConvert.DeserializeObject(Of JsonDownloadLink)(fileString)
                If jsonfilestring IsNot Nothing AndAlso jsonfilestring.success = "1" Then
                    'we now have a link
                    curDownloadSong.songurl = jsonfilestring.link
                    ''download the file
                    Dim songdtls As String = Await DownloadFileAsync()
                    If songdtls <> "" Then setWRSong(songdtls)
                End If
            End If
        Catch ex As Exception

        End Try
        busyIndicator.Hide()
        Enabled = True

    End Sub

    ''' <summary>
    ''' Loads the details of the newly selected row and decides whether Download may be enabled; any
    ''' earlier detail request still running is cancelled first.
    ''' </summary>
    Private Async Sub sfdgtitles_SelectionChanged(sender As Object, e As Syncfusion.WinForms.DataGrid.Events.SelectionChangedEventArgs) Handles sfdgtitles.SelectionChanged
        Try
            If cts IsNot Nothing Then
                cts.Cancel()
            End If
            ' The button stays disabled until a detail reply for this selection arrives and passes
            ' every check below.
            btnDownload.Enabled = False
            lblNotice.Text = ""
            If sfdgtitles.SelectedItem IsNot Nothing Then
                If TypeOf (sfdgtitles.SelectedItem) Is WRSong Then
                    curWRSong = DirectCast(sfdgtitles.SelectedItem, WRSong)
                Else
                    ' A selected item that is not a WRSong leaves the details and button as they
                    ' are, with no request made.
                    Exit Sub
                End If
                cts = New System.Threading.CancellationTokenSource()
            Else
                Exit Sub
            End If
            ' A later selection replaces cts, so this reply checks its own token.
            Dim ct As System.Threading.CancellationToken = cts.Token
            Try
                Dim sonwr As String = Await GetSongDetailsAsync(ct)
                ' A cancelled or failed request returns an empty string, so a reply meant for an
                ' older selection is neither parsed nor shown.
                If sonwr <> "" And ct.IsCancellationRequested = False Then
                    Dim jsonresult As JsonSongDetails = JsonConvert.DeserializeObject(Of JsonSongDetails)(sonwr)
                    If jsonresult IsNot Nothing Then

                        If jsonresult.success = "1" Then
                            Dim sg As WRSongDtl = jsonresult.item
                            Dim dsong As New WRDownloadSong
                            dsong.id = sg.id
                            dsong.Notes = "Artist: " & curWRSong.Artists
                            dsong.songGUID = curWRSong.songGUID
                            dsong.copyinfo = ""
                            ' Elements are matched by name and unknown names are ignored, so any
                            ' field missing from the reply keeps its default on the download
                            ' record.
                            For Each el As WRSongElements In sg.elements
                                Select Case el.name
                                    Case "Copyright"
                                        dsong.copyinfo = el.value.ToString
                                    Case "CD Title"
                                        ' CD titles and composers are used only when the value is
                                        ' a JSON array, joined with ", "; ["A B","C D"] gives "A
                                        ' B, C D" and a two-name author list for InsertSong.
                                        If TypeOf (el.value) Is Newtonsoft.Json.Linq.JArray Then
                                            Dim tl As New List(Of String)
                                            For Each str As String In el.value
                                                tl.Add(str.ToString)
                                            Next

                                            dsong.CDtitle = String.Join(", ", tl)
                                            dsong.Notes &= Environment.NewLine & "CD Title: " & dsong.CDtitle
                                        End If

                                    Case "Song Title"
                                        dsong.songTitle = el.value.ToString
                                    Case "Composer(s)"
                                        If TypeOf (el.value) Is Newtonsoft.Json.Linq.JArray Then
                                            Dim tl As New List(Of String)
                                            For Each str As String In el.value
                                                tl.Add(str.ToString)
                                            Next
                                            dsong.authorlist = String.Join(", ", tl)
                                            dsong.authors = tl
                                        End If

                                    Case "CCLI #"
                                        dsong.ccli = el.value.ToString
                                    ' Only an element of type "download" provides the element id,
                                    ' which GetSongUrlAsync sends to request the file link.
                                    Case "OnSong"
                                        If el.type = "download" Then
                                            dsong.elementid = el.identifier
                                        End If
                                    Case "Tempo"
                                        ' A non-numeric tempo falls back to 120.
                                        If IsNumeric((el.value)) Then
                                            dsong.tempo = el.value
                                        Else
                                            dsong.tempo = 120
                                        End If

                                End Select

                            Next
                            ' A fixed attribution line ends the notes saved with the song.
                            dsong.Notes &= Environment.NewLine & "||: chart interpreted by WorshipReady.com :||"
                            rtbSongDtls.Text = dsong.songTitle
                            rtbSongDtls.AppendText(vbCrLf & vbCrLf & dsong.Notes)
                            rtbSongDtls.AppendText(vbCrLf & vbCrLf & dsong.CDtitle)
                            rtbSongDtls.AppendText(vbCrLf & dsong.copyinfo)
                            rtbSongDtls.AppendText(vbCrLf & "Composer(s): " & dsong.authorlist)
                            rtbSongDtls.AppendText(vbCrLf & "CCLI #: " & dsong.ccli)
                            rtbSongDtls.AppendText(vbCrLf & "Tempo: " & dsong.tempo.ToString)
                            curDownloadSong = dsong
                            ' Download is enabled only if this selection is still current, the
                            ' user has downloads left, and the song has not been downloaded yet;
                            ' otherwise the notice gives the reason.
                            If ct.IsCancellationRequested = False Then
                                If thisWRuser.remaining_downloads > 0 Then
                                    If curWRSong.Downloaded = False Then
                                        btnDownload.Enabled = True
                                    Else
                                        btnDownload.Enabled = False
                                        lblNotice.Text = "This song is already downloaded"
                                    End If
                                Else
                                    btnDownload.Enabled = False
                                    lblNotice.Text = "You have no downloads available"
                                End If
                            End If
                        End If

                    End If
                End If
            Catch ex As OperationCanceledException
                ' Handle the cancellation if necessary, or just ignore
                rtbSongDtls.Text &= vbCrLf & "Download canceled." & vbCrLf
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Posts the form-encoded list request with the user's key and returns the raw reply body; the
    ''' HTTP status is not checked, so the caller's success field test decides, and any exception
    ''' returns an empty string.
    ''' </summary>
    Public Async Function getSongListAsync() As Task(Of String)
        Dim strjson As String = ""
        Try
            Dim values = New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("app", "zoo"),
                New KeyValuePair(Of String, String)("api_method", "key"),
                New KeyValuePair(Of String, String)("categoryID", "3"),
                New KeyValuePair(Of String, String)("resource", "listitems"),
                New KeyValuePair(Of String, String)("key", thisWRuser.key)
            }

            Dim fc = New FormUrlEncodedContent(values)
            Dim response = Await client.PostAsync(urlToPost, fc)
            If response IsNot Nothing Then
                strjson = Await response.Content.ReadAsStringAsync()
            End If
        Catch ex As Exception
            ' Handle exceptions related to the asynchronous operation.
        End Try
        Return strjson
    End Function
    ''' <summary>
    ''' Shows a waiting message in the details box, then posts the detail request for the current
    ''' row; cancellation or any other exception ends in an empty string.
    ''' </summary>
    Public Async Function GetSongDetailsAsync(ct As Threading.CancellationToken) As Task(Of String)
        Dim strjson As String = ""
        'get the song details
        rtbSongDtls.Text = "Please wait ..."
        Try
            Dim values = New List(Of KeyValuePair(Of String, String))() From {
                    New KeyValuePair(Of String, String)("app", "zoo"),
                    New KeyValuePair(Of String, String)("api_method", "key"),
                    New KeyValuePair(Of String, String)("resource", "itemdetails"),
                    New KeyValuePair(Of String, String)("itemID", curWRSong.id),
                    New KeyValuePair(Of String, String)("key", thisWRuser.key)
            }

            Dim fc = New FormUrlEncodedContent(values)
            Dim response = Await client.PostAsync(urlToPost, fc, ct)
            If response IsNot Nothing Then
                strjson = Await response.Content.ReadAsStringAsync()
            End If
        Catch ex As Exception

        End Try
        Return strjson
    End Function
    ''' <summary>
    ''' Disables the whole form and shows the busy indicator before requesting the download link,
    ''' relying on btnDownload_Click to undo both; it sends the element id from curDownloadSong, so
    ''' a detail reply must have been handled first.
    ''' </summary>
    Public Async Function GetSongUrlAsync() As Task(Of String)
        Dim strFile As String = ""
        'start wait animator
        busyIndicator.Show(Me.sfdgtitles.TableControl)
        Me.Enabled = False

        btnDownload.Enabled = False
        Try
            Dim values = New List(Of KeyValuePair(Of String, String))() From {
                New KeyValuePair(Of String, String)("app", "zoo"),
                New KeyValuePair(Of String, String)("api_method", "key"),
                New KeyValuePair(Of String, String)("resource", "download"),
                New KeyValuePair(Of String, String)("appname", "veldara"),
                New KeyValuePair(Of String, String)("element", curDownloadSong.elementid),
                New KeyValuePair(Of String, String)("itemID", curWRSong.id),
                New KeyValuePair(Of String, String)("key", thisWRuser.key)
            }
            Dim fc = New FormUrlEncodedContent(values)
            Dim response = Await client.PostAsync(urlToPost, fc)
            If response IsNot Nothing Then
                strFile = Await response.Content.ReadAsStringAsync()
            End If

        Catch ex As Exception

        End Try
        Return strFile
    End Function
    ''' <summary>
    ''' Fetches the chart text from the link the previous request returned; any failure returns an
    ''' empty string, which btnDownload_Click treats as nothing to save.
    ''' </summary>
    Public Async Function DownloadFileAsync() As Task(Of String)
        Dim strjson As String = ""
        Try
            strjson = Await client.GetStringAsync(curDownloadSong.songurl)
        Catch ex As Exception
            ' Handle exceptions related to the asynchronous operation.
        End Try
        Return strjson
    End Function

End Class
