''' <summary>
''' Imports several songs from one PDF file: each grid row gives a title and a page range. The
''' authors and categories chosen through NewAuthor and NewTopic go with every song.
''' </summary>
Public Class OnePDFManySongs
    ''' <summary>
    ''' authors and topics run in step with the items of lbAuthors and lbTopics: each add and each
    ''' remove touches both, so index i in one list is entry i in the other.
    ''' </summary>
    Private authors As New List(Of Author)
    Private topics As New List(Of Topic)
    ''' <summary>
    ''' The one open PDF: opened by btnBrowse, closed when the form closes, and handed to AddPDFSong
    ''' for every row of an import.
    ''' </summary>
    Private pdf As New imagectl(True)
    ''' <summary>
    ''' Page count of the open PDF, 0 when none is open; with 0 no row can pass the import check,
    ''' since To must be at least From, which must be at least 1.
    ''' </summary>
    Private intPages As Integer = 0

    Private Sub OnePDFManySongs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dgvSongs.Columns.Add("colTitle", "Title")
        dgvSongs.Columns.Add("colFrom", "From page")
        dgvSongs.Columns.Add("colTo", "To page")
        dgvSongs.Columns(0).Width = 180
        dgvSongs.Columns(1).Width = 70
        dgvSongs.Columns(2).Width = 70
    End Sub

    Private Sub OnePDFManySongs_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        pdf.closePDF()
    End Sub

    Public Sub AddThisAuthor()
        ' A name already in the list is skipped, which keeps the list box and the authors list the
        ' same length.
        If lbAuthors.FindStringExact(curAuthor.AuthorName) >= 0 Then Exit Sub
        authors.Add(curAuthor)
        lbAuthors.Items.Add(curAuthor.AuthorName)
    End Sub

    Public Sub addthistopictolist()
        If lbTopics.FindStringExact(curTopic.TopicDesc) >= 0 Then Exit Sub
        topics.Add(curTopic)
        lbTopics.Items.Add(curTopic.TopicDesc)
    End Sub

    Private Sub btnAddAuthor_Click(sender As Object, e As EventArgs) Handles btnAddAuthor.Click
        NewAuthor.myparentform = Me
        NewAuthor.ShowDialog()
    End Sub

    Private Sub btnAddTopic_Click(sender As Object, e As EventArgs) Handles btnAddTopic.Click
        NewTopic.myparentform = Me
        NewTopic.ShowDialog()
    End Sub

    Private Sub btnRemoveAuthor_Click(sender As Object, e As EventArgs) Handles btnRemoveAuthor.Click
        If lbAuthors.SelectedIndex < 0 Then Exit Sub
        ' The data list goes first, because removing the selected list box item changes
        ' SelectedIndex, and the second call would then read another index.
        authors.RemoveAt(lbAuthors.SelectedIndex)
        lbAuthors.Items.RemoveAt(lbAuthors.SelectedIndex)
    End Sub

    Private Sub btnRemoveTopic_Click(sender As Object, e As EventArgs) Handles btnRemoveTopic.Click
        If lbTopics.SelectedIndex < 0 Then Exit Sub
        topics.RemoveAt(lbTopics.SelectedIndex)
        lbTopics.Items.RemoveAt(lbTopics.SelectedIndex)
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using dlg As New OpenFileDialog With {.Filter = "Pdf files(*.pdf)|*.pdf"}
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' Everything is cleared before opening, so a file that fails to open leaves no rows
            ' and a page count of 0.
            intPages = 0
            tbFile.Text = ""
            dgvSongs.Rows.Clear()
            If pdf.openPDF(dlg.FileName) <> GdPicture14.GdPictureStatus.OK Then
                showInfoMessage(getLangMessage("Error opening ") & dlg.FileName, getLangMessage("Cannot open file"))
            Else
                intPages = pdf.oGdPicturePDF.GetPageCount()
                tbFile.Text = dlg.FileName
                ' One starting row spans the whole file and is titled with the file name: a
                ' 12-page file gives pages 1 to 12.
                dgvSongs.Rows.Add(IO.Path.GetFileNameWithoutExtension(dlg.FileName), 1, intPages)
            End If
            lblPages.Text = "Pages: " & intPages
        End Using
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Dim rows As New List(Of DataGridViewRow)
        For Each row As DataGridViewRow In dgvSongs.Rows
            ' The grid's blank row for new entries is not a song.
            If row.IsNewRow Then Continue For
            Dim intFrom, intTo As Integer
            ' Every row is checked before any song is imported: with 12 pages, From 5 To 3 or From
            ' 10 To 13 stops here, selects that row's title cell and imports nothing.
            If Trim(CStr(row.Cells(0).Value)) = "" OrElse Not Integer.TryParse(CStr(row.Cells(1).Value), intFrom) OrElse Not Integer.TryParse(CStr(row.Cells(2).Value), intTo) _
                OrElse intFrom < 1 OrElse intTo < intFrom OrElse intTo > intPages Then
                dgvSongs.CurrentCell = row.Cells(0)
                showInfoMessage("Each song needs a title and pages from 1 to " & intPages & ".", Me.Text)
                Exit Sub
            End If
            rows.Add(row)
        Next
        If rows.Count = 0 Then Exit Sub
        Dim intAdded As Integer = 0
        Dim strErrors As String = ""
        Me.Cursor = Cursors.WaitCursor
        pbImport.Maximum = rows.Count
        pbImport.Value = 0
        For Each row As DataGridViewRow In rows
            ' The cells passed the check above, so CInt cannot fail here; the title is trimmed as
            ' it was in the check.
            Dim strErr As String = ManyPDFs1Each.AddPDFSong(pdf, CInt(row.Cells(1).Value), CInt(row.Cells(2).Value), Trim(CStr(row.Cells(0).Value)), authors, topics)
            ' A failed song does not stop the loop; its error is collected and shown in the final
            ' message.
            If strErr = "" Then intAdded += 1 Else strErrors &= vbCrLf & CStr(row.Cells(0).Value) & ": " & strErr
            pbImport.Value += 1
            ' DoEvents lets the progress bar repaint between songs.
            Application.DoEvents()
        Next
        Me.Cursor = Cursors.Default
        showInfoMessage(intAdded & getLangTitleMsg(" songs") & strErrors, LanguageStrings.getLangBox("Import completed"))
    End Sub
End Class
