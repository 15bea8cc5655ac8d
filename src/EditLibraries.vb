' A user control that edits which libraries a song belongs to, acting as one panel behind the
' IISongEditorPanel interface. LoadSettings fills the list box and the pLibraries collection
' together, and the add and remove buttons change both at the same position. Any change is
' signalled by setting Tag to "changed", which raises Ontagchanged, and also by setting mbChanged.
' Save deletes the song's SongBook rows through the caller's command and inserts one row per
' pLibraries entry. updateMySong puts those same entries into the cached song in curSongs.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports VistaDB.Provider
Imports System.data.SqlClient
Public Class EditLibraries
   Inherits System.Windows.Forms.UserControl
   Implements JalriLin.IISongEditorPanel

   ''' <summary>
   ''' Raised on every Tag assignment with the new value, including the resets done in LoadSettings.
   ''' </summary>
   Public Delegate Sub TagChangedEventHandler(ByVal sender As Object, ByVal e As TagEventArgs)
   Public Event Ontagchanged As TagChangedEventHandler

   Private pmySong As Song

   Private mbEdit As Boolean
   Private mbSuccess As Boolean = False
   ''' <summary>
   ''' Stays False while LoadSettings fills the list, so changeIndex ignores selection events raised
   ''' during loading.
   ''' </summary>
   Private mbFirst As Boolean
   Private mbChanged As Boolean = False
   Private pErrmsg As String = ""

   Private pLibraries As New Libraries

   Private ctlMain As SongListEdit

   ''' <summary>
   ''' Shadows the base Tag so that every assignment goes through this setter and raises
   ''' Ontagchanged.
   ''' </summary>
   Public Shadows Property Tag() As Object Implements IISongEditorPanel.Tag
      Get
         Return MyBase.Tag
      End Get
      Set(ByVal value As Object)
         MyBase.Tag = value
         Dim tname As New TagEventArgs(value)
         RaiseEvent Ontagchanged(Me, tname)
      End Set
   End Property

#Region "Actions for buttons"
   'name for button: add
   Public Sub AddToList() Implements IISongEditorPanel.AddToList
      ' The dialog's result is read from curLibrary once the user presses OK.
      NewLibrary.ShowDialog()
      If NewLibrary.DialogResult = Windows.Forms.DialogResult.OK Then

         Dim Ndx As Integer = -1
         ' Duplicate names are never added. If the list holds "Hymns" and the dialog returns
         ' "Hymns", FindStringExact gives 0 and item 0 is selected instead.
         Ndx = ctlMain.lbItems.FindStringExact(curLibrary.LibName)
         If Ndx <> -1 Then
            ctlMain.lbItems.SetSelected(Ndx, True)
         Else
            ' The list item and the pLibraries entry are appended together so their positions
            ' match, which RemoveFromList relies on.
            ctlMain.lbItems.Items.Add(curLibrary.LibName)
            pLibraries.Add(curLibrary)
            mbChanged = True
            Tag = "changed"
         End If
      End If
   End Sub
   Public Sub changeIndex() Implements IISongEditorPanel.changeIndex
      If mbFirst Then
         If ctlMain.lbItems.SelectedItem IsNot Nothing Then
            ctlMain.btnRemove.Enabled = True
         Else
            ctlMain.btnRemove.Enabled = False
         End If
      End If
   End Sub
#End Region

#Region "Implementation of ISongEditorPanel"
   'Returns error message in case of failed validation
   Public Property errormessage() As String Implements IISongEditorPanel.errormessage
      Get
         Return pErrmsg
      End Get
      Set(ByVal Value As String)
         pErrmsg = Value
      End Set
   End Property

   Public Function hasChanges() As Boolean Implements IISongEditorPanel.hasChanges
      ' Any non-empty Tag, such as "changed", counts as a change. LoadSettings resets Tag to "",
      ' which does not.
      If Me.Tag <> "" Then mbChanged = True
      Return mbChanged
   End Function

   'Applies all the validations in the panel
   Public Function IsValid() As Boolean Implements IISongEditorPanel.IsValid
      Return True
   End Function

   Public Sub LoadSettings() Implements IISongEditorPanel.LoadSettings
      mbFirst = False
      ' Raises Ontagchanged twice and leaves Tag as "", which hasChanges reads as unchanged.
      Me.Tag = New Object()
      Me.Tag = ""
      ctlMain.lbItems.Items.Clear()
      Dim mysonglibrary As Library
      ' For a new song with no libraries, the user's current library is pre-added unless it is the
      ' localized "All Songs" entry. It gets an empty song number and uses the library name as
      ' both LibName and BookName.
      If mbEdit = False And GlobalVar.CurrentUser.currentLibrary <> LanguageStrings.getLangString("All Songs") And mySong.mySongLibraries.Count = 0 Then
         Try
            curLibrary = New Library
            With curLibrary
               .LibName = GlobalVar.CurrentUser.currentLibrary
               .librarySongNo = ""
               .BookName = GlobalVar.CurrentUser.currentLibrary
            End With
            ctlMain.lbItems.Items.Add(curLibrary.LibName)
            pLibraries.Add(curLibrary)
            mbChanged = True
         Catch ex As Exception
         End Try
      End If

      ' Each library is copied into a new Library object, so removing or adding entries here
      ' leaves the song's own collection untouched until updateMySong runs.
      If mySong.mySongLibraries.Count > 0 Then
         For i As Integer = 0 To mySong.mySongLibraries.Count - 1
            mysonglibrary = New Library
            mysonglibrary.librarySongNo = mySong.mySongLibraries.Item(i).librarySongNo
            mysonglibrary.BookName = mySong.mySongLibraries.Item(i).BookName
            mysonglibrary.LibName = mySong.mySongLibraries.Item(i).LibName
            ctlMain.lbItems.Items.Add(mysonglibrary.LibName)
            pLibraries.Add(mysonglibrary)
         Next i
         ' For a new song, libraries it arrives with count as changes so that they get saved.
         If mbEdit = False Then
            Me.Tag = "changed"
            mbChanged = True
         End If
      End If
      If ctlMain.lbItems.Items.Count = 0 Then
         ctlMain.btnRemove.Enabled = False
      End If
      mbFirst = True
   End Sub

   Public Property mySong() As Song Implements IISongEditorPanel.mySong
      Get
         Return pmySong
      End Get
      Set(ByVal Value As Song)
         pmySong = Value
      End Set
   End Property

   'name for button: remove
   Public Sub RemoveFromList() Implements IISongEditorPanel.RemoveFromList
      If ctlMain.lbItems.SelectedItem IsNot Nothing Then
         ' Confirmation is asked only when the selected entry's BookName is the current library.
         ' Cancel aborts, and any other answer proceeds. SelectedIndex indexes pLibraries because
         ' both lists share positions.
         If pLibraries.Item(ctlMain.lbItems.SelectedIndex).BookName <> GlobalVar.CurrentUser.currentLibrary OrElse MsgBox("Warning! Removing the song from the current library" & vbCrLf & "will remove it from this song list.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel, LanguageStrings.getLangMessage("Confirm proceed")) <> MsgBoxResult.Cancel Then

            pLibraries.Remove(pLibraries.Item(ctlMain.lbItems.SelectedIndex))
            ctlMain.lbItems.Items.Remove(ctlMain.lbItems.SelectedItem)
            If ctlMain.lbItems.Items.Count = 0 Then
               ctlMain.btnRemove.Enabled = False
            End If
            mbChanged = True
            Me.Tag = "changed"
         End If
      End If
   End Sub

   'Saves the SongBook information in SongBook
   Public Sub Save(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.Save
      If IsValid() Then
         pErrmsg = ""
         Try
            ' Existing rows are deleted only when the song had libraries. SongID is concatenated
            ' into the SQL text. A failure only records pErrmsg, and the inserts below still run.
            If mySong.mySongLibraries.Count > 0 Then
               cmd.Parameters.Clear()
               cmd.CommandText = "Delete from SongBook where SongID = " &
                                   mySong.SongID
               cmd.CommandType = CommandType.Text
               cmd.ExecuteNonQuery()
            End If
         Catch ex As Exception
            pErrmsg = "Error updating Libraries"
         End Try

         If pLibraries.Count > 0 Then
            Try
               With cmd
                  .Parameters.Clear()
                  .CommandType = CommandType.Text
                  For i As Integer = 0 To pLibraries.Count - 1
                     .Parameters.Clear()
                     ' Parameters are cleared on each pass, so every insert carries exactly
                     ' @SongNo and @BookName. A Nothing value is stored as "".
                     .CommandText = "Insert into SongBook(SongID, SongNo,BookName) " & "values(" & mySong.SongID & ", @SongNo, @BookName)"
                     .Parameters.AddWithValue("@SongNo", If(pLibraries.Item(i).librarySongNo, ""))
                     .Parameters.AddWithValue("@BookName", If(pLibraries.Item(i).BookName, ""))
                     cmd.ExecuteNonQuery()
                  Next
               End With
            Catch
               pErrmsg = "Error updating Libraries"
            End Try
         End If
      End If
   End Sub

   Public Sub setAddParams(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.setAddParams
   End Sub

   Public Sub updateMySong() Implements IISongEditorPanel.updateMySong
      ' The cached song is keyed by the SongID string. Its libraries are replaced by the very
      ' entries held in pLibraries.
      Dim thissong As Song = curSongs(mySong.SongID.ToString)
      thissong.mySongLibraries.Clear()
      For i As Integer = 0 To pLibraries.Count - 1
         thissong.mySongLibraries.Add(pLibraries.Item(i))
      Next
      thissong = Nothing
   End Sub

#End Region

   ''' <summary>
   ''' thisEdit tells an edited song (True) from a new one (False). The SongListEdit child supplies
   ''' the list and buttons, which are wired to this panel's methods.
   ''' </summary>
   Public Sub New(ByVal thisEdit As Boolean, ByVal thisSong As Song)

      ' This call is required by the Windows Form Designer.
      InitializeComponent()
      mbEdit = thisEdit
      pmySong = thisSong
      ctlMain = New SongListEdit
      Me.Controls.Add(ctlMain)
      ctlMain.Top = 0
      ctlMain.Left = 0
      ctlMain.lblDesc.Text = LanguageStrings.getLangString("Edit Libraries")
      ctlMain.lblAdd.Text = LanguageStrings.getLangString("Add to Library")
      ctlMain.lblRemove.Text = LanguageStrings.getLangString("Remove from Library")
      AddHandler ctlMain.btnAdd.Click, AddressOf AddToList
      AddHandler ctlMain.btnRemove.Click, AddressOf RemoveFromList
      AddHandler ctlMain.lbItems.SelectedIndexChanged, AddressOf changeIndex

   End Sub

   ''' <summary>
   ''' Matches on BookName rather than LibName and stops at the first hit.
   ''' </summary>
   Public Function inCurLibrary() As Boolean
      Dim res As Boolean = False
      For i As Integer = 0 To pLibraries.Count - 1
         If pLibraries.Item(i).BookName = GlobalVar.CurrentUser.currentLibrary Then
            res = True
            Exit For
         End If
      Next
      Return res
   End Function
End Class
