''' <summary>
''' Edits the list of authors attached to one song, keeping a list box and a parallel Authors
''' collection in step by index. LoadSettings fills both from the song, the add and remove buttons
''' change them, and each change sets Tag to "changed", which raises Ontagchanged for the host.
''' IsValid rebuilds the author text from the collection; Save and setAddParams call it themselves,
''' while updateMySong uses whatever text it last built. Save rewrites the song's author link rows
''' and, for an existing song, its author column, storing failures in errormessage rather than
''' throwing them.
''' </summary>
Public Class EditAuthors
    Implements IISongEditorPanel

    ''' <summary>
    ''' True when an existing song is being edited, False for a new song; this decides whether
    ''' LoadSettings marks the panel changed and whether Save updates the songs row.
    ''' </summary>
    Private mbEdit As Boolean
    Private mbSuccess As Boolean = False
    ''' <summary>
    ''' False while LoadSettings rebuilds the list box, so changeIndex ignores the selection events
    ''' that clearing and refilling raise.
    ''' </summary>
    Private mbFirst As Boolean
    Private mbChanged As Boolean = False
    Private pErrmsg As String = ""
    ''' <summary>
    ''' Entry i matches list box item i; RemoveFromList depends on this alignment.
    ''' </summary>
    Private pAuthors As New Authors
    ''' <summary>
    ''' Author text built by IsValid from pAuthors, and empty when there are no authors.
    ''' </summary>
    Private pAuthorstring As String = ""
    Private pmySong As Song
    Private WithEvents ctlMain As SongListEdit

    Public Delegate Sub TagChangedEventHandler(ByVal sender As Object, ByVal e As TagEventArgs)

    Public Event Ontagchanged As TagChangedEventHandler

    ''' <summary>
    ''' A non-empty Tag latches mbChanged to True; nothing in this class sets it back to False.
    ''' </summary>
    Public Function hasChanges() As Boolean Implements IISongEditorPanel.hasChanges
        If Me.Tag <> "" Then
            mbChanged = True
        End If
        Return mbChanged
    End Function

    ''' <summary>
    ''' Always returns True; its real work is refreshing pAuthorstring from pAuthors before the text
    ''' is saved or used.
    ''' </summary>
    Public Function IsValid() As Boolean Implements IISongEditorPanel.IsValid
        If Me.pAuthors.Count = 0 Then
            Me.pAuthorstring = ""
        Else
            Me.pAuthorstring = myAuthors(Me.pAuthors)
        End If

        Return True
    End Function

    Public Sub LoadSettings() Implements IISongEditorPanel.LoadSettings
        ' Restored to True at the end, once the list is fully loaded.
        mbFirst = False
        Me.Tag = New Object
        Me.Tag = ""
        Dim xAuthor As Author
        ' Authors are copied field by field into new Author objects, so later edits to pAuthors
        ' leave the song's own author list untouched.
        Me.pAuthors = New Authors
        Me.ctlMain.lbItems.Items.Clear()
        With Me.mySong
            If .mySongAuthors.Count > 0 Then
                For i As Integer = 0 To .mySongAuthors.Count - 1
                    xAuthor = New Author
                    xAuthor.AuthorID = .mySongAuthors(i).AuthorID
                    xAuthor.AuthorName = .mySongAuthors(i).AuthorName
                    xAuthor.Forename = .mySongAuthors(i).Forename
                    xAuthor.Surname = .mySongAuthors(i).Surname
                    Me.ctlMain.lbItems.Items.Add(xAuthor.AuthorName)
                    pAuthors.Add(xAuthor)
                Next
                ' For a new song the copied authors are not yet stored, so the panel is marked
                ' changed so that Save writes them.
                If Not Me.mbEdit Then
                    Me.Tag = "changed"
                    Me.mbChanged = True
                End If
            End If
        End With
        ' With nothing loaded there is nothing to remove, so the button starts disabled.
        If Me.ctlMain.lbItems.Items.Count = 0 Then
            Me.ctlMain.btnRemove.Enabled = False
        End If
        mbFirst = True
    End Sub

    Public Sub New(ByVal thisEdit As Boolean, ByVal thisSong As Song)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mbEdit = thisEdit
        Me.pmySong = thisSong

        ' create a new GUI user control
        Me.ctlMain = New SongListEdit
        ' add it to the form
        Me.Controls.Add(Me.ctlMain)
        ' set position 
        Me.ctlMain.Top = 0
        Me.ctlMain.Left = 0

        Me.ctlMain.lblDesc.Text = LanguageStrings.getLangString("Edit authors/composers")
        Me.ctlMain.lblAdd.Text = LanguageStrings.getLangString("Add author")
        Me.ctlMain.lblRemove.Text = LanguageStrings.getLangString("Delete author")

        AddHandler ctlMain.btnAdd.Click, AddressOf Me.AddToList
        AddHandler ctlMain.btnRemove.Click, AddressOf Me.RemoveFromList
        AddHandler ctlMain.lbItems.SelectedIndexChanged, AddressOf Me.changeIndex

    End Sub

    Public Property mySong() As Song Implements IISongEditorPanel.mySong
        Get
            Return Me.pmySong
        End Get
        Set(ByVal Value As Song)
            Me.pmySong = Value
        End Set
    End Property

    Public Sub RemoveFromList() Implements IISongEditorPanel.RemoveFromList
        If Me.ctlMain.lbItems.SelectedItem IsNot Nothing Then
            ' The author is removed from pAuthors by SelectedIndex before the list box item goes,
            ' because removing the list item changes the selection; this keeps both lists aligned
            ' by index.
            Me.pAuthors.Remove(Me.pAuthors(Me.ctlMain.lbItems.SelectedIndex))
            Me.ctlMain.lbItems.Items.Remove(Me.ctlMain.lbItems.SelectedItem)
            If Me.ctlMain.lbItems.Items.Count = 0 Then
                Me.ctlMain.btnRemove.Enabled = False
            End If
            Me.mbChanged = True
            Me.Tag = "changed"
        End If

    End Sub

    ''' <summary>
    ''' Runs three steps in order on the same command: delete the song's old author links, insert
    ''' one link per author, then update the song's Author text. A failed step sets pErrmsg, and
    ''' each later step checks it and is skipped.
    ''' </summary>
    Public Sub Save(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.Save
        Dim i As Integer
        If Me.IsValid Then
            Me.pErrmsg = ""
            Try
                ' Old links are deleted only when the song had authors in memory; a song loaded
                ' with none skips the delete.
                If Me.mySong.mySongAuthors.Count > 0 Then
                    cmd.Parameters.Clear()
                    cmd.CommandText = "Delete from AuthorLink where SongID = @SongID"
                    cmd.Parameters.Add("@SongID", VistaDB.VistaDBType.Int).Value = Me.mySong.SongID
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                End If
            Catch ex As Exception
                Me.pErrmsg = LanguageStrings.getLangTitleMsg("Error updating Authors")
            End Try

            ' The command is built once and only @AuthorID changes per author: three authors give
            ' three AddSongAuthor calls with the same @SongID.
            If Me.pAuthors.Count > 0 And Me.pErrmsg = "" Then
                Try
                    With cmd
                        .Parameters.Clear()
                        .CommandText = "AddSongAuthor"
                        .CommandType = CommandType.StoredProcedure
                        .Parameters.Add("@AuthorID", VistaDB.VistaDBType.Int)
                        .Parameters.Add("@SongID", VistaDB.VistaDBType.Int)
                        .Parameters("@SongID").Value = Me.mySong.SongID
                        For i = 0 To Me.pAuthors.Count - 1
                            .Parameters("@AuthorID").Value = Me.pAuthors(i).AuthorID
                            cmd.ExecuteNonQuery()
                        Next
                    End With
                Catch ex As Exception
                    Me.pErrmsg = LanguageStrings.getLangTitleMsg("Error updating Authors")
                End Try
            End If

            ' Only existing songs get their Author column and maintenance date updated here;
            ' setAddParams fills @Author on a command the caller builds.
            If Me.pErrmsg = "" And Me.mbEdit Then
                With cmd
                    Try
                        .Parameters.Clear()
                        .CommandText = "Update songs set maintdate = GETDATE(), Author = @Author where SongID = @SongID"
                        .Parameters.Add("@Author", VistaDB.VistaDBType.NVarChar).Value = Me.pAuthorstring
                        .Parameters.Add("@SongID", VistaDB.VistaDBType.Int).Value = Me.mySong.SongID
                        cmd.CommandType = CommandType.Text
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        Me.pErrmsg = LanguageStrings.getLangTitleMsg("Error updating Authors")
                    End Try
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' The remove button is enabled only while an item is selected, and selection events are
    ''' ignored while mbFirst is False.
    ''' </summary>
    Public Sub changeIndex() Implements IISongEditorPanel.changeIndex
        If Me.mbFirst Then
            If Me.ctlMain.lbItems.SelectedItem IsNot Nothing Then
                Me.ctlMain.btnRemove.Enabled = True
            Else
                Me.ctlMain.btnRemove.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the authors of the song cached in GlobalVar.curSongs, found by its SongID as text,
    ''' and copies pAuthorstring, so IsValid must have run since the last list change.
    ''' </summary>
    Public Sub updateMySong() Implements IISongEditorPanel.updateMySong
        With CType(GlobalVar.curSongs.Item(Me.mySong.SongID.ToString), Song)
            .mySongAuthors.Clear()
            For i As Integer = 0 To Me.pAuthors.Count - 1
                .mySongAuthors.Add(pAuthors(i))
            Next
            .Author = Me.pAuthorstring
        End With
    End Sub

    Public Sub setAddParams(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.setAddParams
        Me.IsValid()
        With cmd
            If Me.pAuthorstring.Length > 100 Then
                .Parameters.Item("@Author").Value = Mid(Me.pAuthorstring, 1, 97) & "..."
            Else
                .Parameters.Item("@Author").Value = Me.pAuthorstring
            End If
        End With
    End Sub

    Public Sub AddToList() Implements IISongEditorPanel.AddToList
        ' The wait cursor stays until the modal dialog closes.
        Me.Cursor = Cursors.WaitCursor
        NewAuthor.myparentform = Me
        NewAuthor.ShowDialog()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds GlobalVar.curAuthor, which must be set beforehand. An author whose name already appears
    ''' in the list box is only selected, not added again.
    ''' </summary>
    Public Sub AddThisAuthor()
        Dim itemindex As Integer

        'check we don't already have this
        itemindex = Me.ctlMain.lbItems.FindStringExact(GlobalVar.curAuthor.AuthorName)
        If itemindex <> -1 Then
            Me.ctlMain.lbItems.SetSelected(itemindex, True)
            Exit Sub
        End If
        Me.ctlMain.lbItems.Items.Add(GlobalVar.curAuthor.AuthorName)
        pAuthors.Add(GlobalVar.curAuthor)
        Me.mbChanged = True
        Me.Tag = "changed"
        itemindex = Me.ctlMain.lbItems.FindStringExact(GlobalVar.curAuthor.AuthorName)
        If itemindex <> -1 Then
            Me.ctlMain.lbItems.SetSelected(itemindex, True)
        End If
        ' Enabled directly as well, since a selection raised while mbFirst is False leaves the
        ' button unchanged.
        Me.ctlMain.btnRemove.Enabled = True
    End Sub

    Public Property errormessage() As String Implements IISongEditorPanel.errormessage
        Get
            Return Me.pErrmsg
        End Get
        Set(ByVal Value As String)
            Me.pErrmsg = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes pAuthorstring directly; a value set here is replaced the next time IsValid
    ''' runs.
    ''' </summary>
    Public Property strNewAuthors() As String
        Get
            Return pAuthorstring
        End Get
        Set(ByVal value As String)
            pAuthorstring = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the control's Tag so that each assignment, even of an unchanged value, raises
    ''' Ontagchanged with that value.
    ''' </summary>
    Public Shadows Property Tag() As Object Implements IISongEditorPanel.Tag
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal Value As Object)
            MyBase.Tag() = Value
            Dim myarg As TagEventArgs
            myarg = New TagEventArgs(Value)
            RaiseEvent Ontagchanged(Me, myarg)
        End Set
    End Property

End Class
