Imports VistaDB.Provider
''' <summary>
''' The author list: add, rename, and delete an author that no song uses; shows the songs of the
''' selected author. runSQL and getTable also serve the other management and report forms.
''' </summary>
Public Class ManageAuthors

    Private Sub ManageAuthors_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadAuthors(0)
    End Sub

    ''' <summary>Runs one statement with values @p0, @p1 ... and returns its scalar result.</summary>
    Friend Shared Function runSQL(strSQL As String, ParamArray vals() As Object) As Object
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Dim cmd As New VistaDBCommand(strSQL, con)
            For i As Integer = 0 To vals.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, vals(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Fills a table from a query with values @p0, @p1 ...</summary>
    Friend Shared Function getTable(strSQL As String, ParamArray vals() As Object) As DataTable
        Dim dt As New DataTable
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim da As New VistaDBDataAdapter(strSQL, con)
            For i As Integer = 0 To vals.Length - 1
                da.SelectCommand.Parameters.AddWithValue("@p" & i, vals(i))
            Next
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Private Sub loadAuthors(intSelID As Integer)
        VistaDBConn.setAuthords()
        lbAuthors.DisplayMember = "Authorname"
        lbAuthors.ValueMember = "AuthorID"
        Dim dt As DataTable = VistaDBConn.dsAuthors.Tables("allAuthors")
        lbAuthors.DataSource = dt
        If intSelID > 0 AndAlso dt IsNot Nothing Then lbAuthors.SelectedIndex = dt.Rows.IndexOf(dt.Select("AuthorID = " & intSelID).FirstOrDefault())
        showSongs()
    End Sub

    Private Sub showSongs()
        lbSongs.DataSource = Nothing
        If lbAuthors.SelectedIndex < 0 Then Exit Sub
        VistaDBConn.setAuthorSongsds(CInt(lbAuthors.SelectedValue))
        lbSongs.DisplayMember = "Title"
        lbSongs.DataSource = VistaDBConn.dsAuthorSongs.Tables("AuthorSongs")
    End Sub

    Private Sub lbAuthors_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbAuthors.SelectedIndexChanged
        showSongs()
    End Sub

    ''' <summary>Asks for surname and forename; False when the surname is left empty.</summary>
    Private Function askName(strTitle As String, ByRef strSurname As String, ByRef strForename As String) As Boolean
        strSurname = Trim(InputBox("Surname", strTitle, strSurname))
        If strSurname = "" Then Return False
        strForename = Trim(InputBox("Forename", strTitle, strForename))
        If CInt(runSQL("SELECT count(AuthorID) FROM Author WHERE Surname = @p0 AND Forename = @p1", strSurname, strForename)) > 0 Then
            showInfoMessage("Author already exists!", strTitle)
            Return False
        End If
        Return True
    End Function

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim strSurname As String = "", strForename As String = ""
        Try
            If askName(getLangString("Add author"), strSurname, strForename) Then
                runSQL("INSERT INTO Author(Surname, Forename) VALUES(@p0, @p1)", strSurname, strForename)
                loadAuthors(CInt(runSQL("SELECT AuthorID FROM Author WHERE Surname = @p0 AND Forename = @p1", strSurname, strForename)))
            End If
        Catch ex As Exception
            ShowMessageBox(ex.Message, getLangMessage("Error"))
        End Try
    End Sub

    ''' <summary>The songs' Author text is cleared and rebuilt by ConcatStringAuthors.</summary>
    Private Sub btnRename_Click(sender As Object, e As EventArgs) Handles btnRename.Click
        If lbAuthors.SelectedIndex < 0 Then Exit Sub
        Dim intID As Integer = CInt(lbAuthors.SelectedValue)
        Dim dr As DataRow = getTable("SELECT Surname, Forename FROM Author WHERE AuthorID = @p0", intID).Rows(0)
        Dim strSurname As String = dr("Surname").ToString, strForename As String = dr("Forename").ToString
        Try
            If askName("Rename", strSurname, strForename) Then
                runSQL("UPDATE Author SET Surname = @p0, Forename = @p1 WHERE AuthorID = @p2", strSurname, strForename, intID)
                runSQL("UPDATE Songs SET Author = '' WHERE SongID IN (SELECT SongID FROM AuthorLink WHERE AuthorID = @p0)", intID)
                VistaDBConn.ConcatStringAuthors()
                curSongs = New Collection
                loadAuthors(intID)
            End If
        Catch ex As Exception
            ShowMessageBox(ex.Message, getLangMessage("Error"))
        End Try
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If lbAuthors.SelectedIndex < 0 Then Exit Sub
        Dim intID As Integer = CInt(lbAuthors.SelectedValue)
        If VistaDBConn.AuthorUsed(intID) Then
            showInfoMessage(getLangMessage("Cannot delete - this author is in use!"), getLangMessage("Cannot delete"))
        ElseIf MsgBox(getLangMessage("Are you sure you want to delete the author '") & lbAuthors.Text & "'?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, getLangMessage("Confirm delete")) = MsgBoxResult.Yes Then
            runSQL("DELETE FROM Author WHERE AuthorID = @p0", intID)
            loadAuthors(0)
        End If
    End Sub
End Class
