Imports System.Drawing.Printing
''' <summary>
''' Song reports shown as text and printed through the text box: the song list, and the usage
''' counts per song from [Statistics] for a date range (usage 0 chords shown, 1 music shown,
''' 2 lyrics printed).
''' </summary>
Public Class RptSongs
    ''' <summary>
    ''' WithEvents lets the BeginPrint and PrintPage handlers below attach to this document.
    ''' </summary>
    Private WithEvents PrintDocument1 As New PrintDocument
    ''' <summary>
    ''' Index of the next report character to print; it carries across PrintPage calls and is reset
    ''' in BeginPrint, so a preview followed by printing starts again from the top.
    ''' </summary>
    Private intPrintFrom As Integer

    Private Sub RptSongs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        rtbReport.Font = New Font(FontFamily.GenericMonospace, 8)
        dtFrom.Value = Date.Today.AddMonths(-3)
        dtTo.Value = Date.Today
        cbReport.SelectedIndex = 0
        ' The song list is shown at once; the usage report waits for btnShow.
        showReport()
    End Sub

    Private Sub cbReport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbReport.SelectedIndexChanged
        ' The dates apply only to the usage report, index 1.
        dtFrom.Enabled = cbReport.SelectedIndex = 1
        dtTo.Enabled = dtFrom.Enabled
    End Sub

    ''' <summary>
    ''' Truncates to one less than the width and pads to the width, so there is always a space
    ''' between columns: col("Abcdef", 4) gives "Abc ".
    ''' </summary>
    Private Shared Function col(obj As Object, intWidth As Integer) As String
        Return Strings.Left(obj.ToString, intWidth - 1).PadRight(intWidth)
    End Function

    Private Sub showReport()
        Dim sb As New System.Text.StringBuilder
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Index 0 is the song list; every other index runs the usage report.
            If cbReport.SelectedIndex = 0 Then
                Dim songs As New List(Of displaysong)
                For Each dr As DataRow In ManageAuthors.getTable("SELECT SongID, DefaultTitle, Author, SongKey, TopicList, CCLINumber FROM Songs ORDER BY DefaultTitle").Rows
                    songs.Add(New displaysong With {.songID = CInt(dr("SongID")), .title = dr("DefaultTitle").ToString, .authorlist = dr("Author").ToString,
                              .songkey = dr("SongKey").ToString, .categorylist = dr("TopicList").ToString, .ccli = dr("CCLINumber").ToString})
                Next
                sb.AppendLine("Song list (" & songs.Count & getLangTitleMsg(" songs") & ")").AppendLine()
                sb.AppendLine(col("Title", 36) & col("Author", 26) & col("Key", 5) & col("CCLI", 10) & "Categories")
                For Each s As displaysong In songs
                    sb.AppendLine(col(s.title, 36) & col(s.authorlist, 26) & col(s.songkey, 5) & col(s.ccli, 10) & s.categorylist)
                Next
            Else
                If dtFrom.Value.Date > dtTo.Value.Date Then
                    showInfoMessage(getLangMessage("From date cannot be greater than To date!"), getLangMessage("Invalid date range"))
                    Exit Sub
                End If
                ' Keyed by the padded title and CCLI text, so entries sort by title; titles that
                ' match in their first 35 characters, ignoring case, and share a CCLI number end
                ' up on one line.
                Dim counts As New SortedDictionary(Of String, Integer())(StringComparer.OrdinalIgnoreCase)
                ' Grouping gives one row per title, CCLI and usage code; the end bound is the day
                ' after To, compared with "<", so uses at any time on the To day count, while From
                ' starts at its midnight.
                For Each dr As DataRow In ManageAuthors.getTable("SELECT Songs.DefaultTitle, Songs.CCLINumber, [Statistics].Usage, count(*) AS Uses FROM [Statistics] INNER JOIN Songs ON Songs.SongID = [Statistics].SongID" &
                        " WHERE [Statistics].UsageDate >= @p0 AND [Statistics].UsageDate < @p1 GROUP BY Songs.DefaultTitle, Songs.CCLINumber, [Statistics].Usage",
                        Format(dtFrom.Value, "yyyy-MM-dd"), Format(dtTo.Value.AddDays(1), "yyyy-MM-dd")).Rows
                    Dim strKey As String = col(dr("DefaultTitle"), 36) & col(dr("CCLINumber"), 10)
                    ' Three counters, indexed by the usage codes 0 to 2.
                    If Not counts.ContainsKey(strKey) Then counts.Add(strKey, New Integer(2) {})
                    ' Rows with any other usage code are skipped; rows that share a key and usage
                    ' add up, e.g. 3 and 2 uses give 5.
                    If CInt(dr("Usage")) >= 0 And CInt(dr("Usage")) <= 2 Then counts(strKey)(CInt(dr("Usage"))) += CInt(dr("Uses"))
                Next
                sb.AppendLine("Song usage " & dtFrom.Value.ToShortDateString & " - " & dtTo.Value.ToShortDateString).AppendLine()
                sb.AppendLine(col("Title", 36) & col("CCLI", 10) & col("Chords", 8) & col("Music", 8) & "Lyrics printed")
                For Each kv As KeyValuePair(Of String, Integer()) In counts
                    ' The key is already padded to the title and CCLI columns, so it is written as
                    ' it stands.
                    sb.AppendLine(kv.Key & col(kv.Value(0), 8) & col(kv.Value(1), 8) & kv.Value(2))
                Next
            End If
            ' Plain Text is set, so the whole report uses the control's monospaced font and the
            ' padded columns line up.
            rtbReport.Text = sb.ToString
        Catch ex As Exception
            ShowMessageBox(ex.Message, getLangMessage("Error"))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnShow_Click(sender As Object, e As EventArgs) Handles btnShow.Click
        showReport()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Using dlg As New PrintPreviewDialog
            dlg.Document = PrintDocument1
            dlg.WindowState = FormWindowState.Maximized
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub PrintDocument1_BeginPrint(sender As Object, e As PrintEventArgs) Handles PrintDocument1.BeginPrint
        intPrintFrom = 0
    End Sub

    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Print returns the next character to print, which becomes the start of the next page;
        ' pages continue until it reaches TextLength.
        intPrintFrom = rtbReport.Print(intPrintFrom, rtbReport.TextLength, e)
        e.HasMorePages = intPrintFrom < rtbReport.TextLength
    End Sub
End Class
