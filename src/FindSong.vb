' Provides a search dialog that filters songs read from the VistaDB database and pushes the chosen
' title back into the SelectSong form. On load, the song rows for the current library are read
' once into a DataView sorted by title. Each edit of the search box rebuilds that view's RowFilter
' from the '+'-separated phrases and rebinds the list. Picking a list entry copies its title into
' SelectSong's title list and shows the song's author, topics, CCLI and archive numbers. The
' mbfirst flag is held true while the list is rebuilt, so selection changes raised by rebinding
' are ignored.
Imports VistaDB
Imports System.ComponentModel

Public Class FindSong
    ''' <summary>
    ''' Holds the current library's song rows sorted by title; filterall narrows it with RowFilter
    ''' and binds it to lbList, so list indexes map directly onto its rows.
    ''' </summary>
    Dim dv As DataView
    ''' <summary>
    ''' True while Load or filterall rebinds the list, so lbList_SelectedIndexChanged skips syncing
    ''' and detail display for the selection changes that rebinding causes.
    ''' </summary>
    Dim mbfirst As Boolean = False


    Private Sub btnAddPL_Click(sender As Object, e As EventArgs) Handles btnAddPL.Click

        ' A lone match counts as chosen, so the button works without the user clicking it first.
        If lbList.Items.Count = 1 Then
            lbList.SelectedIndex = 0
        End If

        If lbList.SelectedIndex < 0 Then
            Return
        End If

        selectinbackground()

        ' The title has to be selected in SelectSong before AddToPlaylist runs, hence the sync
        ' call first.
        SelectSong.AddToPlaylist()

    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs)


        If lbList.Items.Count = 1 Then
            lbList.SelectedIndex = 0
        End If


        If lbList.SelectedIndex < 0 Then
            Return
        End If
        selectinbackground()

        ' Like Cancel_Button, this returns Cancel; it differs only in first pushing the selection
        ' into SelectSong.
        Me.DialogResult = DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub selectinbackground()
        With SelectSong
            .mbPlaylist = False
            .lbPlaylist.ClearSelected()

            ' Any exception from the lookup is swallowed, leaving SelectSong as it stood at that
            ' point.
            Try
                ' FindString returns the first title that starts with the chosen text, ignoring
                ' case, or -1; duplicate titles resolve to the first.
                Dim ind As Integer = .lbTitles.FindString(lbList.Text)
                If ind >= 0 Then
                    ' AutoComplete is off only while tbtitles is written, then the whole text is
                    ' selected so the next keystroke replaces it.
                    AutoComplete = False
                    .lbTitles.SelectedIndex = ind
                    .lbTitles.TopIndex = ind
                    .tbtitles.Text = .lbTitles.Text
                    AutoComplete = True
                    .tbtitles.Select(0, .tbtitles.Text.Length)
                Else
                    .lbTitles.SelectedIndex = -1
                End If
            Catch

            End Try
        End With
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = DialogResult.Cancel

        Me.Close()
    End Sub
    Private Sub filterall()

        mbfirst = True
        Dim sfilt As String = ""
        lblDetails.Text = findsongstr("Select from the list to view song details")

        If Trim(tball.Text) <> "" Then
            ' Empty pieces are packed out, e.g. 'mozart++rondo' splits into mozart, empty, rondo
            ' and becomes a two-element array with mval ending at 1.
            Dim Srch() As String = Split(tball.Text, "+")

            If Srch.Length > 0 Then
                Dim mval As Integer = -1
                For j As Integer = 0 To Srch.Length - 1
                    If Srch(j) <> "" Then
                        mval += 1
                        Srch(mval) = Srch(j)
                    End If
                Next
                ' For a lone '+', Split gives two empty strings, mval stays -1 and the array
                ' becomes empty, so the branch below filters on the raw text '+' instead.
                ReDim Preserve Srch(mval)
            End If

            If Srch.Length > 0 Then
                For j As Integer = 0 To Srch.Length - 1
                    If j = 0 Then
                        sfilt = getfilterstring(Srch(0))
                    Else
                        ' Every phrase must match somewhere, e.g. 'mozart+rondo' gives (…mozart…)
                        ' AND (…rondo…), though each phrase may match a different column.
                        sfilt = sfilt & " AND " & getfilterstring(Srch(j))
                    End If
                Next
            Else
                sfilt = getfilterstring(tball.Text)
            End If
        End If
        ' Blank or whitespace-only search text leaves sfilt empty, so the list is emptied rather
        ' than showing all songs.
        If sfilt <> "" Then

            Try
                If lbList.SelectedIndex >= 0 Then
                    lbList.ClearSelected()

                End If
                ' A bad expression throws here, and the list is then cleared.
                dv.RowFilter = sfilt
                lbList.DataSource = dv

                lbList.DisplayMember = "Title"
                lbList.ValueMember = "SongID"
            Catch ex As Exception
                ' This also covers dv being Nothing after Load failed to read the database.
                lbList.DataSource = Nothing
            End Try

        Else
            lbList.DataSource = Nothing

        End If
        lblDetails.Text = ""

        If lbList.SelectedIndex >= 0 Then
            lbList.ClearSelected()
        End If

        ' Cleared before auto-selecting a sole match, so that this selection does sync SelectSong
        ' and show details.
        mbfirst = False

        If lbList.Items.Count = 1 Then
            lbList.SelectedIndex = 0
        End If
    End Sub

    Private Function getfilterstring(strstext As String) As String
        ' Each phrase is trimmed, its quotes are doubled (O'Neil becomes O''Neil) and it is
        ' wrapped in % so it matches as a substring of any of the nine columns.
        Return "(title like '%" & Replace(Trim(strstext), "'", "''") & "%' or  chordsheet like '%" & Replace(Trim(strstext), "'", "''") & "%' or  Author like '%" & Replace(Trim(strstext), "'", "''") & "%' or  TopicList like '%" & Replace(Trim(strstext), "'", "''") & "%' or lyricstext like '%" & Replace(Trim(strstext), "'", "''") & "%' or  CCLInumber like '%" & Replace(Trim(strstext), "'", "''") & "%' or  bibleref like '%" & Replace(Trim(strstext), "'", "''") & "%' or songnumber like '%" & Replace(Trim(strstext), "'", "''") & "%' or  notes like '%" & Replace(Trim(strstext), "'", "''") & "%')"
    End Function

    Private Sub selText(ByVal tb As TextBox)

        tb.SelectionStart = 0
        tb.SelectionLength = tb.Text.Length

    End Sub

    Private Sub FindSong_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim sdv As DataSet = New DataSet()
        mbfirst = True
        lblDetails.Text = ""
        ' The description names Bible reference and CCLI Number only when UseBible is set; the
        ' filter searches those columns either way.
        If CurrentUser.UseBible Then
            lblDesc.Text = findsongstr("Find songs matching any text in:") & vbCrLf & findsongstr("Title, Lyrics, Notes, Author, Category,") & vbCrLf & findsongstr("Bible reference, CCLI Number, Archive Number") & vbCrLf & findsongstr("(Use + to combine multiple search phrases e.g. mozart+rondo)")
        Else
            lblDesc.Text = findsongstr("Find songs matching any text in:") & vbCrLf & findsongstr("Title, Lyrics, Notes,") & vbCrLf & findsongstr("Author, Category, Archive Number") & vbCrLf & findsongstr("(Use + to combine multiple search phrases e.g. mozart+rondo)")
        End If
        Try
            ' Opened in read-only non-exclusive mode; rows are copied into sdv so the connection
            ' can close before the dialog is used.
            Using VistaConnectionOLE As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString & ";open mode=nonexclusivereadonly")

                Dim sQuery As String = ""
                Dim strname As String = ""
                Dim useBookParam As Boolean = False

                strname = CurrentUser.currentLibrary


                Select Case strname
                    ' These three names select every song; any other library name limits rows to
                    ' songs whose SongBook name matches it after trailing spaces are trimmed.
                    Case "All Songs", "Tous les chants", "Alle Songs"
                        ' The songtitles join yields one row per title, so a song with several
                        ' titles appears once for each.
                        sQuery = "Select songs.songID, songtitles.title, songkey, notes, author, topiclist, bibleref, chordsheet, lyricstext, cclinumber, songnumber from songs inner join songtitles on songs.songid = songtitles.songid"
                    Case Else
                        sQuery = "Select songs.songID, songtitles.title, songkey, notes, author, topiclist, bibleref, chordsheet, lyricstext, cclinumber, songnumber from songs inner join songtitles on songs.songid = songtitles.songid inner join SongBook on songs.songid = songbook.songid where RTRIM(songbook.Bookname) = @bookname"
                        useBookParam = True
                End Select

                Dim VistaDataAdapter1 As New VistaDB.Provider.VistaDBDataAdapter(sQuery, VistaConnectionOLE)
                If useBookParam Then
                    VistaDataAdapter1.SelectCommand.Parameters.AddWithValue("@bookname", If(CurrentUser.currentLibrary, ""))
                End If


                VistaDataAdapter1.Fill(sdv)
                VistaConnectionOLE.Close()
                dv = New DataView(sdv.Tables(0))
                ' The title sort fixes the row order that both the list and setlistdetails' index
                ' lookup rely on.
                dv.Sort = "title"

            End Using

        Catch ex As Exception
            ' On failure dv stays Nothing, and each later filter attempt ends with an empty list.
            MsgBox(ex.Message)
        End Try

        lblDetails.Text = findsongstr("Select from the list to view song details")
        ' Text already in the box when the dialog opens is applied at once.
        If tball.Text <> "" Then
            filterall()
        End If
        selText(tball)
        mbfirst = False
        tball.Focus()
    End Sub


    Private Sub lbList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbList.SelectedIndexChanged

        If Not mbfirst Then
            selectinbackground()
            setlistdetails()
        End If
    End Sub

    Private Sub setlistdetails()
        lblDetails.Text = findsongstr("Select from the list to view song details")
        If lbList.SelectedIndex >= 0 Then
            Try
                Dim dr As DataRowView
                ' dv is the list's data source, so the selected index is the same row position in
                ' the filtered, sorted view.
                dr = dv.Item(lbList.SelectedIndex)
                Dim str As String = dr("author").ToString

                Dim str1 As String = dr("topiclist").ToString
                ' Parts are joined with '; ' only between non-empty ones, e.g. author '' and
                ' topics 'Praise' with CCLI '123' give 'Praise; CCLI#: 123'.
                If str <> "" AndAlso Trim(str1) <> "" Then
                    str = str & "; "
                End If
                If Trim(str1) <> "" Then
                    str = str & str1
                End If
                If Not IsDBNull(dr("cclinumber").ToString) Then
                    str1 = dr("cclinumber").ToString
                    If Trim(str1) <> "" Then
                        If str <> "" Then
                            str = str & "; CCLI#: " & str1
                        Else
                            str = "CCLI#: " & str1
                        End If
                    End If
                End If

                If Not IsDBNull(dr("songnumber").ToString) Then
                    str1 = dr("songnumber").ToString
                    If Trim(str1) <> "" Then
                        If str <> "" Then
                            str = str & "; " & gettagstring("Archive No.") & ": " & str1
                        Else
                            str = gettagstring("Archive No.") & ": " & str1
                        End If
                    End If
                End If

                lblDetails.Text = str

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Refilters on every keystroke.
    ''' </summary>
    Private Sub tball_TextChanged(sender As Object, e As EventArgs) Handles tball.TextChanged
        filterall()
    End Sub
End Class
