' A user control that edits a song's web links, each shown as a 32x32 icon in a list view, as one
' IISongEditorPanel. LoadSettings rebuilds the image list and pLinks from the song's SLinks. Each
' list item's Tag holds its index in pLinks, so a selection maps back to its LinkIcon. Removing a
' link hides it by clearing isSongLink instead of deleting it from pLinks, which keeps those
' indexes valid. Save deletes the song's SongLinks rows and reinserts every link still flagged;
' updateMySong copies the flagged links into the cached song.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports VistaDB.Provider
Imports System.data.SqlClient
Public Class EditLinks
   Inherits System.Windows.Forms.UserControl
   Implements JalriLin.IISongEditorPanel

   Public Delegate Sub TagChangedEventHandler(ByVal sender As Object, ByVal e As TagEventArgs)
   Public Event Ontagchanged As TagChangedEventHandler

   Private pmySong As Song

   Private mbEdit As Boolean
   Private mbSuccess As Boolean = False
   Private mbFirst As Boolean
   Private mbChanged As Boolean = False
   Private pErrmsg As String = ""
   ''' <summary>
   ''' Set only by Save from insert results. Once an insert fails, IsValid returns False and later
   ''' Save calls do nothing.
   ''' </summary>
   Private mbValid As Boolean = True
   ''' <summary>
   ''' Only grows while the panel is loaded; removed links stay in it with isSongLink False.
   ''' </summary>
   Private pLinks As New Song.SongLinks(0)


   Private ctlMain As SongIconEdit
   ''' <summary>
   ''' Holds the selected link, and also the link being staged, which addImageToList reads.
   ''' </summary>
   Private curIcon As LinkIcon
   Private curlvItem As ListViewItem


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

   'name for button: add
   Public Sub AddToList() Implements IISongEditorPanel.AddToList
      Me.Cursor = Cursors.WaitCursor
      ' On OK, GlobalVar.getIcon is taken as the chosen link and appended through addImageToList.
      assignLinkIcons.ShowDialog()
      Me.Cursor = Cursors.Default
      If assignLinkIcons.DialogResult = Windows.Forms.DialogResult.OK Then
         curIcon = GlobalVar.getIcon
         addImageToList(GlobalVar.getIcon.ImageBytes)
         mbChanged = True
         Me.Tag = "changed"
      End If
   End Sub

   Public Sub changeIndex() Implements IISongEditorPanel.changeIndex
      'index is changed when record is selected
      If ctlMain.lvIcons.SelectedItems.Count = 1 Then
         Try
            Dim lvi As ListViewItem
            lvi = ctlMain.lvIcons.SelectedItems(0)
            curlvItem = ctlMain.lvIcons.SelectedItems(0)
            ' The item's Tag string is converted to an index into pLinks; for example, the third
            ' link added has Tag "2".
            curIcon = pLinks.Item(CType(lvi.Tag, Integer))
            lvi = Nothing
            ctlMain.lblName.Text = LanguageStrings.getLangString("Link name: ") & curIcon.LinkName
            ctlMain.lblURL.Text = LanguageStrings.getLangString("Link URL: ") & curIcon.LinkURL
            ' Only links flagged canEditSongLink may be removed.
            If curIcon.canEditSongLink Then
               ctlMain.btnRemove.Enabled = True
            Else
               ctlMain.btnRemove.Enabled = False
            End If
         Catch ex As Exception
            ctlMain.lblName.Text = ""
            ctlMain.lblURL.Text = ""
            ctlMain.btnRemove.Enabled = False
         End Try
      End If
   End Sub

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
      If Me.Tag <> "" Then mbChanged = True
      Return mbChanged
   End Function

   'Applies all the validations in the panel
   Public Function IsValid() As Boolean Implements IISongEditorPanel.IsValid
      Return mbValid
   End Function

   Public Sub LoadSettings() Implements IISongEditorPanel.LoadSettings
      mbFirst = False
      Me.Tag = New Object()
      Me.Tag = ""
      pLinks = New Song.SongLinks(0)
      Try
         With ctlMain
            .lvIcons.Clear()
            ' A fresh ImageList makes image indexes restart at 0, in step with the cleared list
            ' view.
            .imgList = New ImageList()
            .imgList.ColorDepth = ColorDepth.Depth32Bit
            .imgList.ImageSize = New Size(32, 32)
            .lvIcons.LargeImageList = .imgList
            .lblAdd.Text = LanguageStrings.getLangString("Add link")
            .lblRemove.Text = LanguageStrings.getLangString("Remove link")
            .btnRemove.Enabled = False
         End With
      Catch ex As Exception
      End Try

      With pmySong
         ' An edited song's links are read again; a new song keeps those it was given (a duplicate's).
         If mbEdit Then .SLinks = Nothing
         Dim nLinks As Integer = .SLinks.Count
         If nLinks > 0 Then
            For i As Integer = 0 To .SLinks.Count - 1
               ' Each link is copied into a new LinkIcon and placed in curIcon, because
               ' addImageToList reads curIcon.
               curIcon = New LinkIcon
               curIcon.iconID = .SLinks.Item(i).iconID
               curIcon.ImageBytes = .SLinks.Item(i).ImageBytes
               curIcon.LinkID = .SLinks.Item(i).LinkID
               curIcon.iconGUID = .SLinks.Item(i).iconGUID
               curIcon.LinkName = .SLinks.Item(i).LinkName
               curIcon.LinkURL = .SLinks.Item(i).LinkURL
               curIcon.canEditSongLink = .SLinks.Item(i).canEditSongLink
               addImageToList(curIcon.ImageBytes)
            Next i
            ' For a new song, the links it arrives with count as changes so that they get saved.
            If mbEdit = False Then
               Me.Tag = "changed"
               mbChanged = True
            End If
         End If
      End With
      mbFirst = False
   End Sub

   Public Sub New(ByVal thisEdit As Boolean, ByVal thisSong As Song)

      ' This call is required by the Windows Form Designer.
      InitializeComponent()
      mbEdit = thisEdit
      pmySong = thisSong
      ctlMain = New SongIconEdit
      Me.Controls.Add(ctlMain)
      ctlMain.Top = 0
      ctlMain.Left = 0
      ctlMain.lblDesc.Text = LanguageStrings.getLangString("Edit web links")
      AddHandler ctlMain.btnAdd.Click, AddressOf AddToList
      AddHandler ctlMain.btnRemove.Click, AddressOf RemoveFromList
      AddHandler ctlMain.lvIcons.ItemSelectionChanged, AddressOf changeIndex

   End Sub

   Public Property mySong() As Song Implements IISongEditorPanel.mySong
      Get
         Return pmySong
      End Get
      Set(ByVal Value As Song)
         pmySong = Value
      End Set
   End Property

   ''' <summary>
   ''' Needs curIcon set beforehand. Adds the decoded image under the LinkID key, appends curIcon to
   ''' pLinks and flags it as a song link, then adds a list item pointing at both.
   ''' </summary>
   Private Sub addImageToList(ByVal img_buffer() As Byte)
      Dim lvItem As ListViewItem
      Dim imagestream As New System.IO.MemoryStream(img_buffer, True)
      imagestream.Write(img_buffer, 0, img_buffer.Length)
      ctlMain.imgList.Images.Add(curIcon.LinkID.ToString, New Bitmap(imagestream))
      imagestream.Close()
      lvItem = New ListViewItem()
      Try
         pLinks.Add(curIcon)
         curIcon.isSongLink = True
         lvItem.Text = curIcon.LinkName.ToString
         ' Images and items are appended together, so the newest image is at Count - 1.
         lvItem.ImageIndex = ctlMain.imgList.Images.Count - 1
         lvItem.Tag = (pLinks.Count - 1).ToString
         ctlMain.lvIcons.Items.Add(lvItem)
      Catch ex As Exception
      End Try
   End Sub
   'name for button: remove
   Public Sub RemoveFromList() Implements IISongEditorPanel.RemoveFromList
      ' Does nothing when no link is current.
      If curIcon IsNot Nothing Then
         If curlvItem Is Nothing Then
            ShowMessageBox(LanguageStrings.getLangMessage("Please select the item you wish to delete"), LanguageStrings.getLangMessage("No selection"), "OK", "")
            Exit Sub
         End If
         ' The link stays in pLinks so that other items' Tag indexes stay valid. The flag makes
         ' Save and updateMySong skip it.
         pLinks.Item(CType(curlvItem.Tag, Integer)).isSongLink = False
         Dim ix As Integer = curlvItem.Index
         ctlMain.lvIcons.Items.RemoveAt(ix)
         mbChanged = True
         Me.Tag = "changed"
         Try
            curIcon = Nothing
            curlvItem = Nothing
            ' Selects the previous item, or the first when the removed item was first; removing
            ' index 2 selects index 1. The selection change makes changeIndex set curIcon and
            ' curlvItem again.
            If ctlMain.lvIcons.Items.Count > 0 Then
               If ix > 0 Then
                  ctlMain.lvIcons.Items.Item(ix - 1).Selected = True
               Else
                  ctlMain.lvIcons.Items.Item(0).Selected = True
               End If
            End If
         Catch
         End Try
      End If
   End Sub

   'Saves the song links in SongLinks
   Public Sub Save(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.Save
      If IsValid() Then
         pErrmsg = ""
         Try
            ' Rows are deleted only when the song has links in SLinks. SongID is concatenated into
            ' the SQL text.
            If mySong.SLinks.Count > 0 Then
               cmd.Parameters.Clear()
               cmd.CommandText = "Delete from SongLinks where SongID = " & mySong.SongID
               cmd.CommandType = CommandType.Text
               cmd.ExecuteNonQuery()
            End If
         Catch ex As Exception
            pErrmsg = "Error updating Song Links"
         End Try
         ' Inserts run only if the delete succeeded. Each flagged link gets LinkID 0 and is
         ' inserted for this SongID, and the first failure ends the loop with mbValid False.
         If pLinks.Count > 0 And pErrmsg = "" Then
            Try
               Dim i As Integer
               For i = 0 To pLinks.Count - 1
                  If mbValid = False Then Exit For
                  If pLinks.Item(i).isSongLink Then
                     pLinks.Item(i).LinkID = 0
                     mbValid = pLinks.Item(i).spSongLinkUpdated("insert", pmySong.SongID)
                     If mbValid = False Then
                        pErrmsg = "Error updating Song Links"
                     End If
                  End If
               Next
            Catch
               pErrmsg = "Error updating Song Links"
            End Try
         End If

         ' Only an edited song whose links saved without error gets maintdate set to the
         ' database's GETDATE().
         If pErrmsg = "" And mbEdit Then
            With cmd
               Try
                  .Parameters.Clear()
                  .CommandText = "Update songs set maintdate = GETDATE() where SongID = " & mySong.SongID
                  cmd.CommandType = CommandType.Text
                  cmd.ExecuteNonQuery()
               Catch ex As Exception
                  pErrmsg = "Error updating Song links"
               End Try
            End With
         End If
      End If
   End Sub

   Public Sub setAddParams(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.setAddParams
   End Sub

   Public Sub updateMySong() Implements IISongEditorPanel.updateMySong
      ' Only links still flagged as song links reach the cached song.
      Dim thissong As Song = curSongs(mySong.SongID.ToString)
      thissong.SLinks.Clear()
      For i As Integer = 0 To pLinks.Count - 1
         If pLinks.Item(i).isSongLink Then thissong.SLinks.Add(pLinks.Item(i))
      Next
      thissong = Nothing
   End Sub

End Class
