''' <summary>
''' Song editor panel that keeps a working list of Bible references for one song in a hosted
''' SongListEdit list box, then writes that list to the BibleLink table and back onto the Song.
''' LoadSettings copies the song's references into pBible and the list box. The Add button gives the
''' AddBible dialog this panel as myparentform, and AddBiblerefToList appends the global curBible.
''' Remove drops the selected entry from both lists at the same index. Each edit assigns Tag, which
''' raises Ontagchanged for the host. On save, IsValid builds the reference string, Save rewrites
''' the database rows, and updateMySong copies the list onto the song.
''' </summary>
Public Class EditBibleRefs
    Implements IISongEditorPanel

    Private pmySong As Song
    Private mbEdit As Boolean
    Private mbSuccess As Boolean = False
    ''' <summary>
    ''' False while LoadSettings fills the list, so changeIndex ignores selection events raised
    ''' during loading; set True once loading ends.
    ''' </summary>
    Private mbFirst As Boolean
    Private mbChanged As Boolean = False
    Private pErrmsg As String = ""
    ''' <summary>
    ''' Working copy of the references; item i always matches list box entry i, which RemoveFromList
    ''' relies on when it removes by SelectedIndex.
    ''' </summary>
    Private pBible As Song.SongBiblerefs = New Song.SongBiblerefs(0)
    ''' <summary>
    ''' Set by IsValid from pBible, or to empty when there are no references; Save and updateMySong
    ''' use it as last computed.
    ''' </summary>
    Private pBiblestring As String = ""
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
            .lblDesc.Text = LanguageStrings.getLangString("Edit Bible references")
            .lblAdd.Text = LanguageStrings.getLangString("Add reference")
            .lblRemove.Text = LanguageStrings.getLangString("Delete reference")
            AddHandler .btnAdd.Click, AddressOf AddToList
            AddHandler .btnRemove.Click, AddressOf RemoveFromList
            AddHandler .lbItems.SelectedIndexChanged, AddressOf changeIndex
        End With
    End Sub

    Public Delegate Sub TagChangedEventHandler(sender As Object, e As TagEventArgs)
    Public Event Ontagchanged As TagChangedEventHandler

    'changed from mytag to Tag to be compatible with older versions of vb
    Public Overloads Property Tag As Object Implements IISongEditorPanel.Tag
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            ' Every assignment raises Ontagchanged, even when the value is the same as before.
            MyBase.Tag = value
            Dim mye As New TagEventArgs(value)
            RaiseEvent Ontagchanged(Me, mye)
        End Set
    End Property
    Public Sub AddToList() Implements IISongEditorPanel.AddToList
        Me.Cursor = Cursors.WaitCursor
        ' The dialog gets this panel before it opens; ShowDialog blocks until it closes, so the
        ' wait cursor stays up for the whole dialog.
        AddBible.myparentform = Me
        AddBible.ShowDialog()
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub AddBiblerefToList()
        With ctlMain.lbItems
            ' Duplicates are matched on the display string: if the text is already listed, that
            ' entry is selected and nothing is added to either list.
            Dim ix As Integer = .FindStringExact(curBible.BibleString)
            If ix <> ListBox.NoMatches Then
                .SetSelected(ix, True)
                Exit Sub
            End If
            .Items.Add(curBible.BibleString)
            pBible.Add(curBible) 'adds it to the list, not to the database
            mbChanged = True
            Me.Tag = "changed" 'raise the tagchanged event
            ' Selecting the new entry raises SelectedIndexChanged, so changeIndex enables the
            ' Remove button.
            ix = .FindStringExact(curBible.BibleString)
            If ix <> ListBox.NoMatches Then
                .SetSelected(ix, True)
            End If
        End With
    End Sub
    Public Sub changeIndex() Implements IISongEditorPanel.changeIndex
        ' Selection changes during loading are ignored and leave the button state as LoadSettings
        ' set it.
        If mbFirst Then
            If ctlMain.lbItems.SelectedItem IsNot Nothing Then
                ctlMain.btnRemove.Enabled = True
            Else
                ctlMain.btnRemove.Enabled = False
            End If
        End If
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
        ' Any non-empty Tag counts as a change: LoadSettings leaves it as "" and each edit sets
        ' "changed". Once mbChanged is True it stays True.
        If Me.Tag <> "" Then
            mbChanged = True
        End If
        Return mbChanged
    End Function

    Public Function IsValid() As Boolean Implements IISongEditorPanel.IsValid
        ' IsValid never rejects input; its work is refreshing pBiblestring, and Save depends on
        ' that.
        If pBible.Count = 0 Then
            pBiblestring = ""
        Else
            pBiblestring = myBibleRefs(pBible)
        End If
        Return True
    End Function
    Public Sub LoadSettings() Implements IISongEditorPanel.LoadSettings
        mbFirst = False
        ' Raises Ontagchanged twice and ends with Tag as "", so hasChanges reports no change after
        ' a plain load.
        Me.Tag = New Object
        Me.Tag = ""
        ' A fresh collection keeps a second LoadSettings call from adding the song's references
        ' again.
        pBible = New Song.SongBiblerefs(0)
        ctlMain.lbItems.Items.Clear()
        Dim myBible As Bible
        With pmySong
            If .mySongBiblerefs.Count > 0 Then
                For i = 0 To .mySongBiblerefs.Count - 1
                    ' Each reference is copied into a new Bible, so the song's own list stays as
                    ' loaded until updateMySong replaces it.
                    myBible = New Bible
                    myBible.BookID = .mySongBiblerefs(i).BookID
                    myBible.BookDesc = .mySongBiblerefs(i).BookDesc
                    myBible.Chapter = .mySongBiblerefs(i).Chapter
                    myBible.Verses = .mySongBiblerefs(i).Verses
                    myBible.BibleString = .mySongBiblerefs(i).BibleString
                    ctlMain.lbItems.Items.Add(myBible.BibleString)
                    pBible.Add(myBible)
                Next
                ' For a new song, the loaded references count as changes so they get written on
                ' save.
                If mbEdit = False Then 'mark as changed for a new record
                    Me.Tag = "changed" 'raise the tagchanged event
                    mbChanged = True
                End If
            End If
        End With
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
        With ctlMain.lbItems
            If .SelectedItem IsNot Nothing Then
                ' Relies on the index alignment: selecting the third entry removes pBible item 2.
                pBible.Remove(pBible.Item(.SelectedIndex))  'remove from the song class
                .Items.Remove(.SelectedItem)
                mbChanged = True
                Me.Tag = "changed" 'raise the tagchanged event
                If .Items.Count = 0 Then ctlMain.btnRemove.Enabled = False
            End If
        End With
    End Sub

    Public Sub Save(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.Save
        If IsValid() Then
            pErrmsg = ""  'they want to save as it is
            'see if they deleted anything
            Try
                ' Links are replaced wholesale: delete the song's existing rows, then insert every
                ' item in pBible. The delete runs only if the song had references when loaded.
                With mySong 'delete all biblelinks for this song
                    If .mySongBiblerefs.Count > 0 Then
                        With cmd
                            .Parameters.Clear()
                            .CommandText = "Delete from BibleLink where SongID = " & mySong.SongID
                            .CommandType = CommandType.Text
                            .ExecuteNonQuery()
                        End With
                    End If
                End With
            Catch ex As Exception
                pErrmsg = "Error updating Bible references"
            End Try

        End If
        ' Also runs when pBible is empty but the song had references. Example: two references
        ' loaded and both removed means the delete runs, nothing is inserted, and Bibleref is set
        ' to an empty string.
        If pBible.Count > 0 Or mySong.mySongBiblerefs.Count > 0 Then
            'add the array to the database
            Try
                With cmd
                    .Parameters.Clear()
                    .CommandType = CommandType.Text
                    For i As Integer = 0 To pBible.Count - 1
                        ' Single quotes in Verses are doubled so the text stays inside the SQL
                        ' literal; the numeric fields are concatenated directly.
                        .CommandText = "Insert into BibleLink(BookID, SongID, Chapter, Verses) values(" & pBible.Item(i).BookID & ", " & mySong.SongID & ", " & pBible.Item(i).Chapter & ", '" & Replace(pBible.Item(i).Verses, "'", "''") & "')"
                        cmd.ExecuteNonQuery()
                    Next
                End With
            Catch ex As Exception
                pErrmsg = "Error updating Bible references"
            End Try
            ' Only existing songs are updated here, and only if the delete and inserts set no
            ' error; a new song gets Bibleref through setAddParams.
            If pErrmsg = "" And mbEdit = True Then 'Update the maintdate and update the BibleRef field
                With cmd
                    Try
                        .Parameters.Clear()
                        .CommandText = "Update songs set maintdate = GETDATE(), Bibleref = '" & Replace(pBiblestring, "'", "''") & "' where SongID = " & mySong.SongID
                        cmd.CommandType = CommandType.Text
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        pErrmsg = "Error updating Bible references"
                    End Try
                End With
            End If
        End If

    End Sub
    Public Sub setAddParams(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.setAddParams
        ' The @Bibleref parameter must already exist on cmd; the string is rebuilt from pBible
        ' here, not taken from pBiblestring.
        cmd.Parameters("@Bibleref").Value = myBibleRefs(pBible)

    End Sub

    Public Sub updateMySong() Implements IISongEditorPanel.updateMySong
        With mySong
            ' Clearing first makes the song's list match pBible exactly, including removals.
            .mySongBiblerefs.Clear()
            For i As Integer = 0 To pBible.Count - 1
                .mySongBiblerefs.Add(pBible.Item(i))
            Next
            .BibleRefstr = pBiblestring
        End With
    End Sub
End Class
