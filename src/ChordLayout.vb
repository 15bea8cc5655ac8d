''' <summary>
''' Re-pages the lines of a chord sheet. The longest line (characters) and the longest page
''' (lines) move together through TextToPictureBox2, one font size for both, on the share of the
''' screen one page gets at pps pages a screen. Paging lays the lines out (AutoLines); Done hands
''' them back in GlobalVar.Llist and the pages per screen in GlobalVar.gppschords.
''' </summary>
Public Class ChordLayout
    Private ReadOnly songlst As List(Of songlines)
    Private ReadOnly origLine As Integer = 3
    Private engine As TextToPictureBox2
    Private newLines As List(Of songlines)
    Private mbSetting As Boolean = True

    Public Sub New(ByVal songlst As List(Of songlines), ByVal pps As Integer)
        InitializeComponent()
        Me.songlst = songlst
        lblLine.Text = LanguageStrings.GetLangChordLayout("Longest line (chars):")
        lblPage.Text = LanguageStrings.GetLangChordLayout("Longest page (lines):")
        btnPaging.Text = LanguageStrings.GetLangChordLayout("Paging")
        btnDone.Text = LanguageStrings.GetLangChordLayout("Done")
        Dim pgLines As Integer = 0
        Dim longestPg As Integer = 1
        For Each sl As songlines In songlst
            If Trim(sl.LineText) = "<page break>" Then
                pgLines = 0
            Else
                pgLines += 1
                origLine = Math.Max(origLine, RTrim(sl.LineText).Length)
            End If
            longestPg = Math.Max(longestPg, pgLines)
        Next
        nudPPS.Value = Math.Min(9, Math.Max(1, pps))
        nudLine.Value = Math.Min(nudLine.Maximum, origLine)
        nudPage.Value = Math.Min(nudPage.Maximum, longestPg)
        newEngine()
        mbSetting = False
    End Sub

    ''' <summary>An engine for the present numbers, its font fitted to one page's share of the screen.</summary>
    Private Sub newEngine()
        Dim scr As Rectangle = Screen.PrimaryScreen.Bounds
        engine = New TextToPictureBox2(CurrentUser.maxFsize, GlobalVar.ff, CInt(nudLine.Value), CInt(nudPage.Value), origLine, Math.Max(songlst.Count, CInt(nudPage.Value)))
        engine.vwidth = scr.Width \ CInt(nudPPS.Value)
        engine.vheight = scr.Height
        engine.calcfsize()
    End Sub

    ''' <summary>
    ''' More characters or lines than fit take a smaller font, fewer a larger one up to the user's
    ''' largest. When the font changes, both numbers become what fits at the new size.
    ''' </summary>
    Private Sub nudLinePage_ValueChanged(sender As Object, e As EventArgs) Handles nudLine.ValueChanged, nudPage.ValueChanged
        If mbSetting Then Exit Sub
        mbSetting = True
        Dim fsize As Single = engine.MaxSize
        If sender Is nudLine Then
            engine.calcwidthlength(nudLine.Value < engine.longestline)
        Else
            engine.calcwidthlength(nudPage.Value < engine.longestpg)
        End If
        If engine.MaxSize <> fsize Then
            nudLine.Value = Math.Min(nudLine.Maximum, Math.Max(nudLine.Minimum, engine.longestline))
            nudPage.Value = Math.Min(nudPage.Maximum, Math.Max(nudPage.Minimum, engine.longestpg))
        End If
        newLines = Nothing
        lblTotal.Text = ""
        mbSetting = False
    End Sub

    Private Sub nudPPS_ValueChanged(sender As Object, e As EventArgs) Handles nudPPS.ValueChanged
        If Not mbSetting Then newEngine()
    End Sub

    Private Sub btnPaging_Click(sender As Object, e As EventArgs) Handles btnPaging.Click
        newLines = GlobalVar.AutoLines(songlst, CInt(nudLine.Value), CInt(nudPage.Value))
        lblTotal.Text = LanguageStrings.GetLangChordLayout("Total pages: ") & (1 + newLines.FindAll(Function(sl) sl.LineText = "<page break>").Count).ToString
    End Sub

    Private Sub btnDone_Click(sender As Object, e As EventArgs) Handles btnDone.Click
        If newLines Is Nothing Then btnPaging_Click(btnPaging, EventArgs.Empty)
        GlobalVar.Llist = newLines
        GlobalVar.gppschords = CInt(nudPPS.Value)
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
