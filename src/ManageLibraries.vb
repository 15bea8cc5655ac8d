''' <summary>
''' The library list: add, rename and delete libraries (a library is its SongBook rows); shows the
''' songs of the selected library. The library in use as the current one cannot be deleted.
''' </summary>
Public Class ManageLibraries

    Private Sub ManageLibraries_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadLibraries("")
    End Sub

    ''' <summary>Reloads colLibraries, the library menu and the list, selecting strSel.</summary>
    Private Sub loadLibraries(strSel As String)
        ' setLibraries refreshes GlobalVar.colLibraries, which the list is then rebuilt from.
        VistaDBConn.setLibraries()
        lbLibraries.Items.Clear()
        For Each strLib As String In GlobalVar.colLibraries
            lbLibraries.Items.Add(strLib)
        Next
        ' FindStringExact gives -1 for "" or an unknown name, and Math.Min(0, Count - 1) is 0 when
        ' there are items and -1 when there are none. With 3 libraries and strSel "", Max(-1, 0)
        ' selects the first one; with an empty list, Max(-1, -1) leaves nothing selected.
        lbLibraries.SelectedIndex = Math.Max(lbLibraries.FindStringExact(strSel), Math.Min(0, lbLibraries.Items.Count - 1))
        showSongs()
    End Sub

    Private Sub showSongs()
        ' Unbinding first keeps the song list empty when no library is selected.
        lbSongs.DataSource = Nothing
        If lbLibraries.SelectedIndex < 0 Then Exit Sub
        lbSongs.DisplayMember = "DefaultTitle"
        ' BookName is compared after RTRIM, so stored names with trailing spaces still match the
        ' trimmed name in the list.
        lbSongs.DataSource = ManageAuthors.getTable("SELECT DefaultTitle FROM Songs INNER JOIN SongBook ON Songs.SongID = SongBook.SongID WHERE RTRIM(BookName) = @p0 ORDER BY DefaultTitle", lbLibraries.Text)
    End Sub

    Private Sub lbLibraries_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbLibraries.SelectedIndexChanged
        showSongs()
    End Sub

    ''' <summary>Returns the new name, or "" when cancelled, reserved or already taken.</summary>
    Private Function askName(strPrompt As String, strTitle As String, strDefault As String) As String
        Dim strName As String = Trim(InputBox(strPrompt, strTitle, strDefault))
        ' Cancel, a blank entry, or the unchanged name gives "", which callers treat as nothing to
        ' do.
        If strName = "" Or strName = strDefault Then Return ""
        ' The reserved all-songs name is refused in the listed spellings, whatever its case.
        Select Case strName.ToLower
            Case "all songs", "tous les chants", "alle songs"
                showInfoMessage(getLangLibMsg("You cannot name a Library 'All Songs'"), getLangLibMsg("Invalid name"))
                Return ""
        End Select
        Dim sMsg As String = VistaDBConn.LibraryExists(strName)
        If sMsg <> "" Then
            showInfoMessage(sMsg, getLangLibMsg("Library exists"))
            Return ""
        End If
        ' A name longer than 100 characters is cut to its first 100.
        Return Mid(strName, 1, 100)
    End Function

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim strName As String = askName(getLangLibMsg("Create Library"), getLangLibMsg("Create Library"), "")
        If strName = "" Then Exit Sub
        VistaDBConn.createLib(strName)
        ' The new library is selected in the reloaded list, and the main window's library menu is
        ' rebuilt after it.
        loadLibraries(strName)
        MDIMain.createLibMenu()
    End Sub

    Private Sub btnRename_Click(sender As Object, e As EventArgs) Handles btnRename.Click
        If lbLibraries.SelectedIndex < 0 Then Exit Sub
        Dim strOld As String = lbLibraries.Text
        Dim strName As String = askName(getLangLibMsg("Enter new name of library"), getLangLibMsg("Rename Library"), strOld)
        If strName = "" Then Exit Sub
        ' A library exists only as its SongBook rows, so renaming rewrites BookName on each of
        ' them.
        ManageAuthors.runSQL("UPDATE SongBook SET BookName = @p0 WHERE RTRIM(BookName) = @p1", strName, strOld)
        ' When the renamed library is the user's current one, currentLibrary is moved to the new
        ' name and setLibrary is called with it.
        If CurrentUser.currentLibrary = strOld Then
            CurrentUser.currentLibrary = strName
            CurrentUser.setLibrary()
        End If
        loadLibraries(strName)
        MDIMain.createLibMenu()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If lbLibraries.SelectedIndex < 0 Then
            showInfoMessage(getLangLibMsg("No library selected to delete!"), getLangLibMsg("Select Library"))
        ElseIf lbLibraries.Text = CurrentUser.currentLibrary Then
            showInfoMessage(getLangMessage("In use"), getLangMessage("Cannot delete"))
        ElseIf MsgBox(getLangLibMsg("Are you sure you want to delete this Library?") & vbCrLf & getLangLibMsg("(Songs will not be deleted but will be removed from the library)"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, getLangLibMsg("Confirm Library Delete")) = MsgBoxResult.Yes Then
            ' Only the library's SongBook rows are removed; the Songs rows themselves are kept.
            ManageAuthors.runSQL("DELETE FROM SongBook WHERE RTRIM(BookName) = @p0", lbLibraries.Text)
            loadLibraries("")
            MDIMain.createLibMenu()
        End If
    End Sub
End Class
