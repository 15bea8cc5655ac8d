' Imports the chosen PDF files of a folder as songs, one per file, each taking every page of its
' file as a picture page. Browsing lists the folder's .pdf files, all ticked, and NewTopic builds
' the topic list by calling back addthistopictolist, which keeps the topics list and the lbTopics
' items in step, index for index. Import opens each ticked file, passes it to the shared
' AddPDFSong, closes it, and gathers successes and per-file errors into one message. AddPDFSong
' renders the pages to PNG files first, then adds the song and its titles, images, authors and
' topics in one transaction.
Imports System.IO
Imports VistaDB.Provider
''' <summary>
''' Imports each ticked PDF file of a folder as one sheet-music song titled by its file name, with
''' the categories chosen through NewTopic. AddPDFSong also serves OnePDFManySongs.
''' </summary>
Public Class ManyPDFs1Each
    ''' <summary>
    ''' Holds the same topics as lbTopics in the same order, so one list index names the same topic
    ''' in both.
    ''' </summary>
    Private topics As New List(Of Topic)

    Public Sub addthistopictolist()
        ' A topic whose description is already listed is skipped, so no description appears twice.
        If lbTopics.FindStringExact(curTopic.TopicDesc) >= 0 Then Exit Sub
        topics.Add(curTopic)
        lbTopics.Items.Add(curTopic.TopicDesc)
    End Sub

    Private Sub btnAddTopic_Click(sender As Object, e As EventArgs) Handles btnAddTopic.Click
        ' Setting myparentform before ShowDialog gives NewTopic this form to report the chosen
        ' topic back to.
        NewTopic.myparentform = Me
        NewTopic.ShowDialog()
    End Sub

    Private Sub btnRemoveTopic_Click(sender As Object, e As EventArgs) Handles btnRemoveTopic.Click
        If lbTopics.SelectedIndex < 0 Then Exit Sub
        ' The topic is removed before the list item because removing the item changes
        ' SelectedIndex.
        topics.RemoveAt(lbTopics.SelectedIndex)
        lbTopics.Items.RemoveAt(lbTopics.SelectedIndex)
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using dlg As New FolderBrowserDialog With {.Description = getLangMessage("Browse for folder")}
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            tbFolder.Text = dlg.SelectedPath
            clbFiles.Items.Clear()
            ' Only the folder's top level is read, and the extension test ignores case, so .PDF
            ' files are listed too. Each file starts ticked and is shown by name only, with the
            ' folder kept in tbFolder.
            For Each strFile As String In Directory.GetFiles(dlg.SelectedPath)
                If Path.GetExtension(strFile).ToLower = ".pdf" Then clbFiles.Items.Add(Path.GetFileName(strFile), True)
            Next
        End Using
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        If clbFiles.CheckedItems.Count = 0 Then Exit Sub
        ' One imagectl is reused for every file; each file is closed again before the next one is
        ' opened.
        Dim pdf As New imagectl(True)
        Dim intAdded As Integer = 0
        Dim strErrors As String = ""
        Me.Cursor = Cursors.WaitCursor
        pbImport.Maximum = clbFiles.CheckedItems.Count
        pbImport.Value = 0
        For Each strName As String In clbFiles.CheckedItems
            ' strErr starts as the open-failure text and is replaced by AddPDFSong's result only
            ' when the file opens, so "" means the song was added.
            Dim strErr As String = getLangMessage("Error opening ") & strName
            If pdf.openPDF(tbFolder.Text & "\" & strName) = GdPicture14.GdPictureStatus.OK Then
                ' Every page of the file is imported, titled by the file name without its
                ' extension, with no authors, and with the same chosen topics for each song.
                strErr = AddPDFSong(pdf, 1, pdf.oGdPicturePDF.GetPageCount(), Path.GetFileNameWithoutExtension(strName), New List(Of Author), topics)
            End If
            pdf.closePDF()
            If strErr = "" Then intAdded += 1 Else strErrors &= vbCrLf & strName & ": " & strErr
            pbImport.Value += 1
            ' DoEvents lets the progress bar repaint during the loop. With 5 files ticked and one
            ' failing, the message reads "4 songs" followed by that file's name and error.
            Application.DoEvents()
        Next
        Me.Cursor = Cursors.Default
        showInfoMessage(intAdded & getLangTitleMsg(" songs") & strErrors, LanguageStrings.getLangBox("Import completed"))
    End Sub

    ''' <summary>
    ''' Adds one sheet-music song whose pages are pages pgFrom to pgTo of the open PDF, saved as PNG
    ''' files in the picture folder, with one title and the given authors and topics, in one
    ''' transaction. Returns "" or the error.
    ''' </summary>
    Friend Shared Function AddPDFSong(pdf As imagectl, pgFrom As Integer, pgTo As Integer, strTitle As String, authors As List(Of Author), topics As List(Of Topic)) As String
        Dim oImaging As New GdPicture14.GdPictureImaging
        Dim ds As New DataSet
        ' The Titles, Images, Authors and Topics tables are the data the VistaDBConn Update
        ' methods read below; Images is filled while the pages are rendered.
        ds.Tables.Add("Titles").Columns.Add("Title")
        ds.Tables("Titles").Rows.Add(strTitle)
        ds.Tables.Add("Images").Columns.Add("ImgPath")
        ds.Tables("Images").Columns.Add("Posn", GetType(Integer))
        ds.Tables.Add("Authors").Columns.Add("Surname")
        ds.Tables("Authors").Columns.Add("Forename")
        For Each a As Author In authors
            ds.Tables("Authors").Rows.Add(a.Surname, a.Forename)
        Next
        ds.Tables.Add("Topics").Columns.Add("Topic")
        For Each t As Topic In topics
            ds.Tables("Topics").Rows.Add(t.TopicDesc)
        Next
        Dim strErr As String = ""
        Try
            For pg As Integer = pgFrom To pgTo
                Dim intImage As Integer = pdf.ImagefromPDFPage(150, False, 0, pg)
                ' A result of 0 means the page could not be made into an image. The function then
                ' returns the page number at once, before the database is opened.
                If intImage = 0 Then Return getLangMessage("PDF Page ") & pg
                ' The name is the current time to the second plus the first 8 hex digits of a new
                ' GUID, so pages saved within the same second still get different names.
                Dim strFile As String = Format(Now, "yyMMdd_HH_mm_ss_") & Guid.NewGuid.ToString("N").Substring(0, 8) & ".png"
                oImaging.SaveAsPNG(intImage, picFolder & "\" & strFile)
                oImaging.ReleaseGdPictureImage(intImage)
                ' Posn counts from 1 within the song whatever pgFrom is: pages 3 to 5 get posns 1,
                ' 2 and 3.
                ds.Tables("Images").Rows.Add(strFile, pg - pgFrom + 1)
            Next
            Using con As New VistaDBConnection(dbConnections.curConString)
                con.Open()
                Dim cmd As VistaDBCommand = con.CreateCommand()
                Dim tx As VistaDBTransaction = con.BeginTransaction()
                cmd.Transaction = tx
                cmd.CommandText = "AddSong"
                cmd.CommandType = CommandType.StoredProcedure
                dbConnections.addAllparams(cmd)
                cmd.Parameters.Add("@CreateDate", VistaDB.VistaDBType.DateTime)
                cmd.Parameters.Add("@Identity", VistaDB.VistaDBType.Int)
                cmd.Parameters("@Identity").Direction = ParameterDirection.Output
                ' Every parameter, @Identity included, is first given 0 so that none is left
                ' without a value; the text parameters listed next are then set to "".
                For Each p As System.Data.Common.DbParameter In cmd.Parameters
                    p.Value = 0
                Next
                For Each strName As String In {"@Melody", "@SongKey", "@SongFile", "@AudioPath", "@Notes", "@FirstLine", "@Author", "@CopyrightInfo", "@LyricsFile", "@CapoKey",
                                               "@TopicList", "@Bibleref", "@ChordSheet", "@LyricsText", "@CCLINumber", "@musicKey", "@songnumber"}
                    cmd.Parameters(strName).Value = ""
                Next
                With cmd.Parameters
                    .Item("@DefaultTitle").Value = strTitle
                    .Item("@UseImage").Value = 1
                    .Item("@DefaultDisplay").Value = 1
                    .Item("@FSize").Value = 12
                    .Item("@Measure").Value = 4
                    .Item("@DisplayHorizontal").Value = 1
                    .Item("@ppsBoth").Value = 1
                    .Item("@ppsChords").Value = 1
                    .Item("@ppsMusic").Value = 1
                    .Item("@ImgToPage").Value = archImgTopage(1, 1, 1, 1)
                    .Item("@MaintDate").Value = Date.Now
                    .Item("@CreateDate").Value = Date.Now
                    .Item("@songGUID").Value = Guid.NewGuid.ToString
                End With
                cmd.ExecuteNonQuery()
                ' The AddSong procedure returns the new SongID through @Identity; 0 or less counts
                ' as a failure.
                Dim intSongID As Integer = CInt(cmd.Parameters("@Identity").Value)
                If intSongID <= 0 Then strErr = "Could not insert song"
                ' Each step runs only while strErr is still "", so the first error skips the rest,
                ' and any error rolls back the whole song.
                If strErr = "" Then strErr = VistaDBConn.UpdateTitles(cmd, intSongID, ds)
                If strErr = "" Then strErr = VistaDBConn.UpdateImages(cmd, intSongID, ds, "", cmd)
                If strErr = "" Then strErr = VistaDBConn.UpdateAuthors(cmd, intSongID, ds)
                If strErr = "" Then strErr = VistaDBConn.UpdateTopics(cmd, intSongID, ds)
                If strErr = "" Then tx.Commit() Else tx.Rollback()
            End Using
        Catch ex As Exception
            strErr = ex.Message
        End Try
        ' The authors' and topics' text is rebuilt only after a successful commit.
        If strErr = "" Then
            VistaDBConn.ConcatStringAuthors()
            VistaDBConn.ConcatStringtopics()
        End If
        Return strErr
    End Function
End Class
