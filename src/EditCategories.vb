''' <summary>
''' Song editor panel that keeps a working list of categories (Topic items) for one song in a hosted
''' SongListEdit list box, then writes it to the TopicLink table and back into the song cache.
''' LoadSettings copies the song's topics into pTopics and the list box. The Add button gives the
''' NewTopic dialog this panel as myparentform, and addthistopictolist appends the global curTopic.
''' Remove drops the selected entry from both lists at the same index. Each edit assigns Tag, which
''' raises Ontagchanged for the host. On save, IsValid builds the topic string, Save rewrites
''' TopicLink rows through the AddSongTopic procedure, and updateMySong updates the cached Song in
''' curSongs.
''' </summary>
Public Class EditCategories
    Implements IISongEditorPanel

    Private pmySong As Song
    Private mbEdit As Boolean
    Private mbSuccess As Boolean = False
    ''' <summary>
    ''' False while LoadSettings fills the list, so changeIndex ignores selection events raised
    ''' during loading.
    ''' </summary>
    Private mbFirst As Boolean
    Private mbChanged As Boolean = False
    Private pErrmsg As String = ""
    ''' <summary>
    ''' Topic string built by IsValid, or empty when there are no topics; it is also exposed through
    ''' strnewTopics.
    ''' </summary>
    Private ptopicstring As String = ""
    ''' <summary>
    ''' Working copy of the topics; item i always matches list box entry i, which RemoveFromList
    ''' relies on.
    ''' </summary>
    Public pTopics As Song.SongTopics = New Song.SongTopics(0)
    Private ctlMain As SongListEdit
    Public Sub New(ByVal thisEdit As Boolean, ByVal thisSong As Song)

        ' This call is required by the designer.
        InitializeComponent()
        mbEdit = thisEdit
        Me.mySong = thisSong
        ctlMain = New SongListEdit
        'redesigned
        Me.Controls.Add(ctlMain)
        With ctlMain
            .Top = 0
            .Left = 0
            .lblDesc.Text = LanguageStrings.getLangString("Edit categories")
            .lblAdd.Text = LanguageStrings.getLangString("Add category")
            .lblRemove.Text = LanguageStrings.getLangString("Delete category")
            AddHandler .btnAdd.Click, AddressOf AddToList
            AddHandler .btnRemove.Click, AddressOf RemoveFromList
            AddHandler .lbItems.SelectedIndexChanged, AddressOf changeIndex
        End With
    End Sub
    Public Property strnewTopics As String
        Get
            Return ptopicstring
        End Get
        Set(ByVal value As String)
            ptopicstring = value
        End Set
    End Property
    Public Delegate Sub TagChangedEventHandler(sender As Object, e As TagEventArgs)
    Public Event Ontagchanged As TagChangedEventHandler

    'changed from mytag to Tag to be compatible with older versions of vb
    Public Overloads Property Tag As Object Implements IISongEditorPanel.Tag
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            ' Every assignment raises Ontagchanged, even when the value does not change.
            MyBase.Tag = value
            Dim mye As New TagEventArgs(value)
            RaiseEvent Ontagchanged(Me, mye)
        End Set
    End Property
    Public Sub AddToList() Implements IISongEditorPanel.AddToList
        ' The dialog gets this panel before it opens; ShowDialog blocks until the user closes it.
        NewTopic.myparentform = Me
        NewTopic.ShowDialog()
    End Sub
    Public Sub addthistopictolist()
        With ctlMain.lbItems
            ' Duplicates are matched on TopicDesc: an existing entry is selected instead of being
            ' added again.
            Dim ix As Integer = .FindStringExact(curTopic.TopicDesc)
            If ix <> ListBox.NoMatches Then
                .SetSelected(ix, True)
                Exit Sub
            End If
            .Items.Add(curTopic.TopicDesc)
            pTopics.Add(curTopic) 'adds it to the list, not to the database
            mbChanged = True
            Me.Tag = "changed" 'raise the tagchanged event
            ' Selecting the new entry raises SelectedIndexChanged, which enables the Remove button
            ' through changeIndex.
            ix = .FindStringExact(curTopic.TopicDesc)
            If ix <> ListBox.NoMatches Then
                .SetSelected(ix, True)
            End If
        End With
    End Sub
    Public Property errormessage As String Implements IISongEditorPanel.errormessage
        Get
            Return pErrmsg
        End Get
        Set(ByVal value As String)
            pErrmsg = value
        End Set
    End Property

    Public Function hasChanges() As Boolean Implements IISongEditorPanel.hasChanges
        ' Any non-empty Tag counts as a change; LoadSettings resets it to "" and each edit sets
        ' "changed".
        If Me.Tag <> "" Then
            mbChanged = True
        End If
        Return mbChanged

    End Function

    Public Function IsValid() As Boolean Implements IISongEditorPanel.IsValid
        ' IsValid never rejects input; it refreshes ptopicstring for Save, setAddParams and
        ' updateMySong.
        If pTopics.Count = 0 Then
            ptopicstring = ""
        Else
            ptopicstring = myTopics(pTopics)
        End If
        Return True
    End Function
    Public Sub LoadSettings() Implements IISongEditorPanel.LoadSettings
        mbFirst = False
        ' Raises Ontagchanged twice and ends with Tag as "", so a plain load is not reported as a
        ' change.
        Me.Tag = New Object
        Me.Tag = ""
        ' A fresh collection keeps repeated loads from duplicating entries.
        pTopics = New Song.SongTopics(0)
        ctlMain.lbItems.Items.Clear()
        If mySong.Topics.Count > 0 Then
            Dim myTopic As Topic
            For i = 0 To mySong.Topics.Count - 1
                ' Copies ID and description into a new Topic, so the song's own list stays as
                ' loaded.
                myTopic = New Topic
                myTopic.TopicID = mySong.Topics(i).TopicID
                myTopic.TopicDesc = mySong.Topics(i).TopicDesc
                ctlMain.lbItems.Items.Add(myTopic.TopicDesc)
                pTopics.Add(myTopic)
            Next
            ' For a new song, the loaded topics count as changes so they get written on save.
            If mbEdit = False Then 'mark as changed for a new record
                Me.Tag = "changed" 'raise the tagchanged event
                mbChanged = True
            End If
        End If
        If ctlMain.lbItems.Items.Count = 0 Then ctlMain.btnRemove.Enabled = False
        mbFirst = True
    End Sub

    Public Property mySong As Song Implements IISongEditorPanel.mySong
        Get
            Return pmySong
        End Get
        Set(ByVal value As Song)
            pmySong = value
        End Set
    End Property
    Public Sub RemoveFromList() Implements IISongEditorPanel.RemoveFromList
        If ctlMain.lbItems.SelectedItem IsNot Nothing Then
            ' Relies on the index alignment: selecting the first entry removes pTopics item 0.
            pTopics.Remove(pTopics.Item(ctlMain.lbItems.SelectedIndex))
            ctlMain.lbItems.Items.Remove(ctlMain.lbItems.SelectedItem)
            If ctlMain.lbItems.Items.Count = 0 Then ctlMain.btnRemove.Enabled = False
            mbChanged = True
            Me.Tag = "changed" 'raise the tagchanged event
        End If
    End Sub

    Public Sub Save(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.Save
        If IsValid() Then
            pErrmsg = ""  'they want to save as it is
            'see if they deleted anything
            Try
                ' Links are replaced wholesale: existing TopicLink rows are deleted only if the
                ' song had topics when loaded, then every item in pTopics is re-added.
                With mySong 'delete all topics for this song.
                    If .Topics.Count > 0 Then
                        With cmd
                            .Parameters.Clear()
                            .CommandText = "Delete from TopicLink where SongID = " & mySong.SongID
                            .CommandType = CommandType.Text
                            .ExecuteNonQuery()
                        End With
                    End If
                End With
            Catch ex As Exception
                pErrmsg = "Error updating Categories"
            End Try
            If pTopics.Count > 0 Then
                'add this array of topics to the database
                Try
                    With cmd
                        .Parameters.Clear()
                        .CommandText = "AddSongTopic"
                        .CommandType = CommandType.StoredProcedure
                        ' @SongID is set once; only @TopicID changes per call. Example: three
                        ' topics means three AddSongTopic calls with the same SongID.
                        .Parameters.Add("@SongID", VistaDB.VistaDBType.Int)
                        .Parameters("@SongID").Value = mySong.SongID
                        .Parameters.Add("@TopicID", VistaDB.VistaDBType.Int)
                        For i As Integer = 0 To pTopics.Count - 1
                            .Parameters("@TopicID").Value = pTopics(i).TopicID
                            cmd.ExecuteNonQuery()
                        Next
                    End With
                Catch ex As Exception
                    pErrmsg = "Error updating Categories"
                End Try
            End If
            ' Runs even when pTopics is empty, so removing every category clears TopicList. New
            ' songs skip this and get TopicList through setAddParams.
            If pErrmsg = "" And mbEdit = True Then 'Update the maintdate and the TopicList
                With cmd
                    Try
                        .Parameters.Clear()
                        ' Doubling single quotes keeps the topic text inside the SQL literal.
                        .CommandText = "Update songs set maintdate = GETDATE(), TopicList = '" & Replace(ptopicstring, "'", "''") & "' where SongID = " & mySong.SongID
                        cmd.CommandType = CommandType.Text
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        pErrmsg = "Error updating Categories"
                    End Try
                End With
            End If
        End If

    End Sub
    Public Sub changeIndex() Implements IISongEditorPanel.changeIndex
        ' Remove is enabled only when something is selected, and only after loading has finished.
        If mbFirst Then
            If ctlMain.lbItems.SelectedItem IsNot Nothing Then
                ctlMain.btnRemove.Enabled = True
            Else
                ctlMain.btnRemove.Enabled = False
            End If
        End If
    End Sub


    Public Sub updateMySong() Implements IISongEditorPanel.updateMySong
        ' Writes into the curSongs entry keyed by SongID text, not into mySong, so that entry must
        ' exist, and mySong is changed only if it is the same object.
        With CType(curSongs(mySong.SongID.ToString), Song)
            .Topics.Clear()
            For i As Integer = 0 To pTopics.Count - 1
                .Topics.Add(pTopics(i))
            Next
            .TopicStr = ptopicstring
        End With
    End Sub
    Public Sub setAddParams(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.setAddParams
        ' IsValid runs first so @TopicList gets a fresh string; the parameter must already exist
        ' on cmd.
        IsValid()
        cmd.Parameters("@TopicList").Value = ptopicstring
    End Sub
End Class
