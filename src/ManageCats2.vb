''' <summary>
''' The topic (category) list: add, rename, and delete a topic that no song uses; shows the songs
''' of the selected topic.
''' </summary>
Public Class ManageCats2

    ''' <summary>
    ''' Passing 0 reloads the list without choosing a topic by ID.
    ''' </summary>
    Private Sub ManageCats2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadTopics(0)
    End Sub

    ''' <summary>
    ''' setTopicds refreshes dsTopics before the list is bound again, so each call shows the current
    ''' Topics rows; an intSelID above 0 then selects that topic.
    ''' </summary>
    Private Sub loadTopics(intSelID As Integer)
        VistaDBConn.setTopicds()
        lbTopics.DisplayMember = "Topic"
        lbTopics.ValueMember = "TopicID"
        Dim dt As DataTable = VistaDBConn.dsTopics.Tables("Topics")
        lbTopics.DataSource = dt
        ' When no row has that TopicID, FirstOrDefault gives Nothing, IndexOf gives -1, and the
        ' list is left with nothing selected.
        If intSelID > 0 AndAlso dt IsNot Nothing Then lbTopics.SelectedIndex = dt.Rows.IndexOf(dt.Select("TopicID = " & intSelID).FirstOrDefault())
        showSongs()
    End Sub

    ''' <summary>
    ''' Unbinding first means that with no topic selected the song list stays empty rather than
    ''' keeping the previous topic's songs.
    ''' </summary>
    Private Sub showSongs()
        lbSongs.DataSource = Nothing
        If lbTopics.SelectedIndex < 0 Then Exit Sub
        ' SelectedValue is the TopicID because ValueMember is set to it in loadTopics.
        VistaDBConn.TopicSongs(CInt(lbTopics.SelectedValue))
        lbSongs.DisplayMember = "Title"
        lbSongs.DataSource = VistaDBConn.dsTopicSongs.Tables("SongTitles")
    End Sub

    Private Sub lbTopics_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbTopics.SelectedIndexChanged
        showSongs()
    End Sub

    ''' <summary>Returns the trimmed new name, or "" when cancelled or already taken.</summary>
    Private Function askName(strPrompt As String, strTitle As String, strDefault As String) As String
        Dim strName As String = Trim(InputBox(strPrompt, strTitle, strDefault))
        ' InputBox gives "" on Cancel, so Cancel and a blank entry are handled alike; an unchanged
        ' default also means there is nothing to do.
        If strName = "" Or strName = strDefault Then Return ""
        ' CategoryExists gives a message when the name is taken and "" otherwise.
        Dim sMsg As String = VistaDBConn.CategoryExists(strName)
        If sMsg <> "" Then
            showInfoMessage(sMsg, strTitle)
            Return ""
        End If
        ' The existence check ran on the full name; only the returned name is cut to its first 50
        ' characters.
        Return Mid(strName, 1, 50)
    End Function

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim strName As String = askName(getLangString("Add category"), getLangString("Add category"), "")
        If strName = "" Then Exit Sub
        ManageAuthors.runSQL("INSERT INTO Topics(Topic) VALUES(@p0)", strName)
        ' The TopicID is read back by the name just inserted and passed to loadTopics, so the new
        ' topic ends up selected.
        loadTopics(CInt(ManageAuthors.runSQL("SELECT TopicID FROM Topics WHERE Topic = @p0", strName)))
    End Sub

    ''' <summary>The songs' topic list text is cleared and rebuilt by ConcatStringtopics.</summary>
    Private Sub btnRename_Click(sender As Object, e As EventArgs) Handles btnRename.Click
        If lbTopics.SelectedIndex < 0 Then Exit Sub
        Dim intID As Integer = CInt(lbTopics.SelectedValue)
        Dim strName As String = askName(getLangLibMsg("Enter new name of Category"), getLangLibMsg("Rename Category"), lbTopics.Text)
        If strName = "" Then Exit Sub
        ManageAuthors.runSQL("UPDATE Topics SET Topic = @p0 WHERE TopicID = @p1", strName, intID)
        ' Blanking TopicList on every song linked to this topic through TopicLink lets
        ' ConcatStringtopics rebuild it with the new name; the rename has to run first so the
        ' rebuilt text already uses it.
        ManageAuthors.runSQL("UPDATE Songs SET TopicList = '' WHERE SongID IN (SELECT SongID FROM TopicLink WHERE TopicID = @p0)", intID)
        VistaDBConn.ConcatStringtopics()
        curSongs = New Collection
        ' The TopicID does not change on rename, so the renamed topic is selected again.
        loadTopics(intID)
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If lbTopics.SelectedIndex < 0 Then Exit Sub
        Dim intID As Integer = CInt(lbTopics.SelectedValue)
        ' Only a topic that TopicUsed reports as unused ever reaches the confirmation box.
        If VistaDBConn.TopicUsed(intID) Then
            showInfoMessage(getLangMessage("Cannot delete - this category is in use!"), getLangMessage("Cannot delete"))
        ElseIf MsgBox(getLangMessage("Are you sure you want to delete the category '") & lbTopics.Text & "'?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, getLangMessage("Confirm delete")) = MsgBoxResult.Yes Then
            ManageAuthors.runSQL("DELETE FROM Topics WHERE TopicID = @p0", intID)
            ' After a delete, the list is reloaded without a chosen ID.
            loadTopics(0)
        End If
    End Sub
End Class
