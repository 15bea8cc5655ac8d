' Maintains the link icons stored in the database. Each icon row becomes a LinkIcon in the
' curIcons collection, a 32x32 image in imgList and a ListView item, and all three are keyed or
' tagged by the iconID as a string. Selecting an item looks the icon up by that key and shows its
' picture in a GdPicture viewer wrapped by imagectl, along with its name and URL. New and Edit put
' the form into edit mode through enablectls, and Browse loads a picture and sets imgChanged. Save
' validates the fields, turns the viewer image into PNG bytes, writes the record through
' spLinkIconUpdated and then patches the list in place. Delete removes a record only when no song
' link refers to it.
Imports GdPicture14
Imports VistaDB
Imports VistaDB.Provider
Imports System.IO

Public Class ManageLinkIcons

    ''' <summary>
    ''' GdViewer owned by pImageCtl; CreateViewer assigns both, and everything that displays or
    ''' clears an image goes through them.
    ''' </summary>
    Dim picViewer As GdViewer
    Private pImageCtl As imagectl

    ''' <summary>
    ''' Save branches on these two flags, and the New and Edit handlers always set exactly one of
    ''' them to True before entering edit mode.
    ''' </summary>
    Dim mbEdit As Boolean = True
    Dim mbAdd As Boolean = False

    ''' <summary>
    ''' Icon currently shown. addImageToList and checkcurIcon read it, so it must already point at
    ''' the right icon when they are called.
    ''' </summary>
    Private curIcon As LinkIcon
    Private curlvItem As ListViewItem
    ''' <summary>
    ''' True only after Browse has loaded a picture into the viewer. Save uses it to decide whether
    ''' to encode the viewer image or reuse the stored bytes, and enablectls resets it.
    ''' </summary>
    Private imgChanged As Boolean
    ''' <summary>
    ''' While True, the selection handler ignores events, so removing a list item does not reload a
    ''' half-deleted icon.
    ''' </summary>
    Private mbdeleting As Boolean
    Private imgList As New ImageList
    ''' <summary>
    ''' Starts False so the first selection event is skipped. fillIconList sets it to True before
    ''' selecting the first item, so that selection is still handled.
    ''' </summary>
    Private secondpass As Boolean = False
    Private mbAssigning As Boolean
    Private psongID As Integer

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mbEdit = False
        mbAdd = True
        enablectls(False)
        getImage()
    End Sub

    ''' <summary>
    ''' Lets the user pick one picture file and loads it into the viewer. Cancelling the dialog
    ''' leaves imgChanged and the viewer untouched.
    ''' </summary>
    Private Sub getImage()
        Dim openDialog As New OpenFileDialog
        Try
            With openDialog
                .Filter = "Picture files(*.bmp;*.jpg;*.gif;*.png;*.tif;*.tiff)|*.bmp;*.jpg;*.gif;*.png;*.tif;*.tiff"
                .FilterIndex = 1
                .AddExtension = True
                .RestoreDirectory = True
                .Multiselect = False
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim imgPath As String
                    imgPath = .FileName
                    Try
                        ' The viewer is built on first use, otherwise it is cleared so the new
                        ' picture replaces the old one.
                        If pImageCtl Is Nothing Then
                            CreateViewer()
                        Else
                            pImageCtl.clearImage()
                        End If
                        With pImageCtl
                            .AnnotLoaded = False
                            picViewer.BackColor = CurrentUser.userRTFColour.BackColour

                            .resizeLinkIcon(128, imgPath)

                            ' A nonzero current image is treated as a successful load. Only then
                            ' can Save encode the viewer contents.
                            If .ctl_CurrentImage <> 0 Then
                                imgChanged = True
                            End If
                        End With
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Information, getLangMessage("Error"))
                    End Try
                End If
            End With
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
    End Sub

    Private Sub CreateViewer()
        ' The imagectl is hosted in pnlImage and sized from the panel's height; its viewer is then
        ' docked to fill the panel at 100% zoom, centred.
        pImageCtl = New imagectl(0, pnlImage.Height, pnlImage, 1)
        pImageCtl.intExtraWidth = 0
        picViewer = pImageCtl.mypb
        picViewer.Dock = DockStyle.Fill
        picViewer.SetZoom100()
        picViewer.DocumentAlignment = ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
        pImageCtl.AnnotateMe = False
    End Sub

    Private Sub ManageLinkIcons_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties and releases the icon collection when the form closes. Any error here, such as
        ' curIcons already being Nothing, is ignored so closing always proceeds.
        Try
            curIcons.Clear()
            curIcons = Nothing
            pImageCtl.clearImage()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ManageLinks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mbdeleting = False
        ' The viewer must exist before fillIconList selects the first item, because that selection
        ' displays the image.
        CreateViewer()
        enablectls(True)
        fillIconList()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the database. A fresh ImageList replaces the old one, so image
    ''' indexes restart at zero and match the order in which items are added.
    ''' </summary>
    Private Sub fillIconList()
        Try
            lvIcons.Clear()
            imgList = New ImageList
            imgList.ColorDepth = ColorDepth.Depth32Bit
            imgList.ImageSize = New Size(32, 32)
            lvIcons.LargeImageList = imgList

            Dim dtLinkIcons As New DataTable

            Using curConn As New VistaDBConnection(dbConnections.curConString)
                Dim curComm As New VistaDBCommand
                curConn.Open()
                Try
                    With curComm
                        .Connection = curConn
                        .CommandType = CommandType.StoredProcedure
                        ' The stored procedure is called with the "select" action. The remaining
                        ' parameters are placeholders that the procedure's signature expects.
                        .CommandText = "sp_LinkIcons"
                        With curComm
                            .Parameters.Clear()
                            .Parameters.AddWithValue("@pvchAction", "select")
                            .Parameters.Add("@iconID", VistaDBType.Int).Value = 0
                            .Parameters.Add("@LinkIcon", VistaDBType.Image).Value = DBNull.Value
                            .Parameters.Add("@iconGUID", VistaDBType.NVarChar).Value = ""
                            .Parameters.Add("@name", VistaDBType.NVarChar).Value = ""
                            .Parameters.Add("@url", VistaDBType.NVarChar).Value = ""
                            .Parameters.Add("@CanAssign", VistaDBType.Bit).Value = 1
                            .Parameters.Add("@IDENTITY", VistaDBType.Int)
                            .Parameters.Item("@IDENTITY").Direction = ParameterDirection.Output
                        End With
                        Dim dataAdapt As New VistaDBDataAdapter(curComm)
                        ' A failing query is reported, which leaves the table and the list empty.
                        dataAdapt.Fill(dtLinkIcons)

                    End With
                Catch ex As Exception
                    ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
                End Try
                curConn.Close()
            End Using


            ' A new collection is built on every load. Adding a duplicate iconID key raises an
            ' error, which the outer handler reports, leaving only the icons read so far.
            curIcons = New Collection
            For Each row As DataRow In dtLinkIcons.Rows
                curIcon = New LinkIcon
                ' A null LinkIcon column fails the conversion to a byte array and stops the loop
                ' through the same outer handler.
                Dim arBuffer() As Byte = row("LinkIcon")
                With curIcon
                    .ImageBytes = arBuffer
                    .iconID = row("iconID")
                    .iconGUID = row("iconGUID").ToString
                    .DefaultName = row("DefaultName").ToString
                    .DefaultURL = row("DefaultURL").ToString
                    .canAssignIcon = row("CanAssign")
                End With

                curIcons.Add(curIcon, curIcon.iconID.ToString)

                ' addImageToList relies on curIcon having just been set to this row's icon.
                addImageToList(arBuffer)
            Next
        Catch ex As Exception
            ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
        ' Selecting the first item with secondpass already True makes the selection handler show
        ' that icon's details.
        If lvIcons.Items.Count > 0 Then
            secondpass = True
            lvIcons.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Adds the picture under the current icon's iconID key and appends a list item pointing at it.
    ''' For example, with 3 images already loaded the new item gets ImageIndex 3 and Tag equal to
    ''' the iconID.
    ''' </summary>
    Private Sub addImageToList(img_buffer() As Byte)

        Dim mstream As New MemoryStream(img_buffer, True)
        mstream.Write(img_buffer, 0, img_buffer.Length)
        imgList.Images.Add(curIcon.iconID.ToString, New Bitmap(mstream))
        mstream.Close()

        Dim lvItem As New ListViewItem
        lvItem.Text = curIcon.DefaultName.ToString
        lvItem.ImageIndex = imgList.Images.Count - 1
        lvItem.Tag = curIcon.iconID.ToString
        lvIcons.Items.Add(lvItem)
    End Sub

    ''' <summary>
    ''' True gives browse mode: list and New enabled, Save, Cancel and Browse hidden, and text boxes
    ''' read-only. False gives edit mode. Edit, Delete and URL are always switched off here;
    ''' checkcurIcon and the New and Edit handlers turn them back on.
    ''' </summary>
    Private Sub enablectls(ByVal bVal As Boolean)
        lvIcons.Enabled = bVal
        tsbNew.Enabled = bVal
        tsbEdit.Enabled = False
        tsbDelete.Enabled = False
        btnURL.Enabled = False

        tsbSave.Visible = Not bVal
        tsbCancel.Visible = Not bVal
        btnBrowse.Visible = Not bVal

        tbName.ReadOnly = bVal
        tbName.TabStop = Not bVal
        tbURL.ReadOnly = bVal
        tbURL.TabStop = Not bVal
        ' Resetting imgChanged here means any caller that needs the previous value must read it
        ' first, as Cancel does.
        imgChanged = False
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        ' Runs only when the form is in add or edit mode.
        If Not (mbAdd = False And mbEdit = False) Then
            ' A new icon cannot be saved without a picture, whereas an edit may keep the stored
            ' one.
            If (mbAdd = True And imgChanged = False) Then
                showWarningMessagbox(getLangMessage("You must select an image for the icon!") _
                            & vbCrLf & getLangMessage("Press the Browse button"), getLangMessage("No image selected"), "OK", "")
                Me.btnBrowse.Focus()
                Exit Sub
            End If
            If tbName.Text = "" Then
                showWarningMessagbox(getLangMessage("You must give the icon a name!"), getLangMessage("No name"), "OK", "")
                tbName.Focus()
                Exit Sub
            End If
            If tbURL.Text = "" Then
                showWarningMessagbox(getLangMessage("You must enter a URL!"), getLangMessage("No URL"), "OK", "")
                tbURL.Focus()
                Exit Sub
            End If
            Try
                Dim newLinkIcon As New LinkIcon
                If imgChanged = True Then
                    ' The viewer image is written to a temporary PNG in picFolder, read back into
                    ' a byte array and deleted, so the database receives PNG bytes whatever the
                    ' source file format was.
                    Dim avatarImage As String = picFolder & "\icon_" & Format(Now, "yyMMdd_hh_mm_ss") & ".png"
                    ' Save image
                    pImageCtl.savePNG(avatarImage)

                    Dim fs As FileStream = New FileStream(avatarImage, FileMode.Open, FileAccess.Read)
                    Dim BinaryR As BinaryReader = New BinaryReader(fs)
                    Dim ar() As Byte = New Byte(fs.Length - 1) {}
                    BinaryR.Read(ar, 0, fs.Length)
                    fs.Close()
                    newLinkIcon.ImageBytes = ar

                    My.Computer.FileSystem.DeleteFile(avatarImage)
                Else
                    ' When no new picture was loaded, the existing bytes are carried over
                    ' unchanged.
                    newLinkIcon.ImageBytes = curIcon.ImageBytes
                End If

                ' The first true case wins, so edit is tested before add. The handlers never set
                ' both flags.
                Select Case True
                    Case mbEdit
                        ' Editing link
                        newLinkIcon.iconID = curIcon.iconID
                        ' Identity fields come from the icon being edited; only the name and URL
                        ' come from the text boxes.
                        newLinkIcon.iconGUID = curIcon.iconGUID
                        newLinkIcon.canAssignIcon = curIcon.canAssignIcon
                        newLinkIcon.DefaultName = tbName.Text
                        newLinkIcon.DefaultURL = tbURL.Text

                        ' "updateicon" is sent only when a new picture was loaded, otherwise
                        ' "update".
                        If newLinkIcon.spLinkIconUpdated(IIf(imgChanged, "updateicon", "update")) Then
                            ' Link icon successfully updated
                            curIcon = newLinkIcon
                            If imgChanged Then
                                ' replace image in image list
                                Dim mstream As New MemoryStream(curIcon.ImageBytes, True)
                                mstream.Write(curIcon.ImageBytes, 0, curIcon.ImageBytes.Length)
                                ' The old image's key is blanked and the new image appended under
                                ' the iconID key, so a lookup by that key, as in checkcurIcon,
                                ' finds the new picture rather than the earlier one.
                                imgList.Images.SetKeyName(curlvItem.ImageIndex, "")
                                imgList.Images.Add(curIcon.iconID.ToString, New Bitmap(mstream))
                                curlvItem.ImageIndex = imgList.Images.Count - 1
                                mstream.Close()
                            End If

                            curlvItem.Text = curIcon.DefaultName.ToString
                            ' curIcon is now a new object, while the collection still holds the
                            ' old one, so its fields are copied across to keep lookups current.
                            Dim listedIcon As LinkIcon = CType(curIcons.Item(curIcon.iconID.ToString), LinkIcon)
                            listedIcon.ImageBytes = curIcon.ImageBytes
                            listedIcon.DefaultName = curIcon.DefaultName
                            listedIcon.DefaultURL = curIcon.DefaultURL

                            enablectls(True)
                            imgChanged = False
                            checkcurIcon()
                        Else
                            ShowMessageBox("Unable to change icon at this time", "Cannot update", "OK", "")
                        End If
                    Case mbAdd
                        ' adding new icon
                        Dim prevIcon As LinkIcon = curIcon
                        Try

                            ' Set the link icon variables
                            With newLinkIcon
                                ' An iconID of 0 is sent for the insert. The collection and image
                                ' keys below use iconID as it stands after the insert call
                                ' returns.
                                .iconID = 0
                                .iconGUID = Guid.NewGuid.ToString
                                .canAssignIcon = True
                                .DefaultName = tbName.Text
                                .DefaultURL = tbURL.Text

                                ' Add a new LinkIcon record to the database
                                If .spLinkIconUpdated("insert") Then
                                    curIcon = newLinkIcon
                                    If curIcons Is Nothing Then curIcons = New Collection
                                    curIcons.Add(curIcon, curIcon.iconID.ToString)
                                    addImageToList(.ImageBytes)


                                    enablectls(True)
                                    imgChanged = False
                                    checkcurIcon()

                                    ' Selecting the appended item fires the selection handler,
                                    ' which reloads the fields from the new icon.
                                    lvIcons.Items(lvIcons.Items.Count - 1).Selected = True
                                Else
                                    showWarningMessagbox(getLangMessage("Unable to add this Link Icon"), getLangMessage("Error"), "OK", "")
                                End If

                            End With
                        Catch ex As Exception
                            curIcon = prevIcon
                            ShowMessageBox(ex.Message, getLangMessage("Error saving image"), "Ok", "")
                        End Try
                End Select
                picViewer.Focus()
            Catch ex As Exception
                ShowMessageBox(ex.Message, getLangMessage("Error saving image"), "Ok", "")
            End Try
        End If


    End Sub

    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvIcons.ItemSelectionChanged
        ' While deleting, the handler returns at once; if secondpass is still False, it only sets
        ' it to True and skips the first event.
        If mbdeleting = True Then Exit Sub
        If secondpass = False Then
            secondpass = True
            Exit Sub
        End If

        secondpass = True
        ' Deselection events for the previous item are ignored, so each click is handled once.
        If e.IsSelected = True Then
            clearItems()
            curlvItem = e.Item
            Dim linkIconID As String = ""
            linkIconID = e.Item.Tag
            ' Items with an empty Tag are skipped. Any other Tag must exist as a key in curIcons.
            If linkIconID <> "" Then
                curIcon = New LinkIcon
                curIcon = CType(curIcons.Item(linkIconID), LinkIcon)

                displayInViewer(curIcon.ImageBytes)
                tbName.Text = e.Item.Text
                tbURL.Text = curIcon.DefaultURL
                checkcurIcon()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a bitmap from the icon bytes and shows it in the viewer.
    ''' </summary>
    Private Sub displayInViewer(ByVal arbyte() As Byte)
        Dim mstream As New MemoryStream(arbyte, True)
        mstream.Write(arbyte, 0, arbyte.Length)

        picViewer.DisplayFromBitmap(New Bitmap(mstream))
        arbyte = Nothing
    End Sub

    ''' <summary>
    ''' Enables Edit and Delete and shows the small icon by looking up curIcon's iconID key in
    ''' imgList. An unknown key gives no image.
    ''' </summary>
    Private Sub checkcurIcon()
        tsbDelete.Enabled = True
        tsbEdit.Enabled = True
        pbIcon.Image = imgList.Images.Item(curIcon.iconID.ToString)
    End Sub

    ''' <summary>
    ''' Starts adding an icon: clears the fields, enables the URL test button and opens the file
    ''' picker at once.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNew.Click
        mbEdit = False
        mbAdd = True
        enablectls(False)
        imgChanged = False
        clearItems()
        btnURL.Enabled = True
        getImage()
    End Sub

    ''' <summary>
    ''' Starts editing the selected icon. The picture stays as stored unless Browse loads another.
    ''' </summary>
    Private Sub tsbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        mbEdit = True
        mbAdd = False
        enablectls(False)
        btnURL.Enabled = True
        imgChanged = False
    End Sub

    Private Sub tsbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCancel.Click
        ' The flag is captured before enablectls resets it, because it decides whether the viewer
        ' must be restored.
        Dim oldimgChanged As Boolean = imgChanged
        enablectls(True)
        If Not curIcon Is Nothing Then
            ' The viewer is redrawn only if a new picture had replaced the stored one.
            If oldimgChanged Then displayInViewer(curIcon.ImageBytes)
            tbName.Text = curIcon.DefaultName
            tbURL.Text = curIcon.DefaultURL
            checkcurIcon()
        Else
            clearItems()
        End If
        imgChanged = False
    End Sub

    Private Sub clearItems()
        picViewer.Clear()
        pbIcon.Image = Nothing
        tbName.Text = ""
        tbURL.Text = ""
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        getImage()
    End Sub

    ''' <summary>
    ''' Opens the URL with the system's default handler. An empty URL just returns focus to the text
    ''' box.
    ''' </summary>
    Private Sub btnURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnURL.Click
        If tbURL.Text = "" Then
            tbURL.Focus()
            Exit Sub
        End If
        Try
            Process.Start(tbURL.Text)
        Catch ex As Exception
            ShowMessageBox(getLangWebMsg("Cannot open web page. Make sure you are connected to the internet.") & vbCr _
                                & getLangMessage("Error: ") & ex.Message, getLangWebMsg("Cannot open web page"), "OK", "")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected icon only if it is not used by any song link.
    ''' </summary>
    Private Sub tsbDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        If curIcon Is Nothing Then Exit Sub
        If Not curlvItem Is Nothing Then
            ' The name box must still match the selected item, so a mismatch between the display
            ' and the selection blocks the delete.
            If curlvItem.Text <> tbName.Text Then
                ShowMessageBox(getLangMessage("Please select the item you wish to delete"), getLangMessage("No selection"), "OK", "")
                Exit Sub
            End If
        Else
            ShowMessageBox(getLangMessage("Please select the item you wish to delete"), getLangMessage("No selection"), "OK", "")
            Exit Sub
        End If

        ' The delete goes ahead only when the confirmation box returns DialogResult.OK.
        If showWarningMessagbox(getLangMessage("Are you sure you want to delete this Link Icon?") & vbCrLf _
               & getLangMessage("If it is in use by any songs it will NOT be deleted."), getLangMessage("Confirm delete"), getLangString("Yes"), getLangString("Cancel")) = Windows.Forms.DialogResult.OK Then

            mbdeleting = True
            Using curConn As New VistaDBConnection(dbConnections.curConString)
                Try
                    curConn.Open()
                    Try
                        Dim curComm As New VistaDB.Provider.VistaDBCommand
                        ' NOT EXISTS makes the delete a no-op when any SongLinks row uses this
                        ' iconID. The affected-row count then tells the two cases apart.
                        curComm.CommandText = "Delete from LinkIcons where LinkIcons.iconID = @iconID" _
                            & " and NOT EXISTS(select distinct SongLinks.iconID from songlinks where SongLinks.iconID = @iconID)"
                        curComm.CommandType = CommandType.Text
                        curComm.Connection = curConn
                        curComm.Parameters.AddWithValue("@iconID", curIcon.iconID)

                        ' One row deleted means success; zero means the icon is in use or already
                        ' gone.
                        If curComm.ExecuteNonQuery() = 1 Then
                            Dim del_index As Integer = curlvItem.Index
                            lvIcons.Items.RemoveAt(del_index)
                            curIcons.Remove(curIcon.iconID.ToString)
                            clearItems()
                            curIcon = Nothing
                            ' The flag is cleared before reselecting so the handler loads the
                            ' neighbour. Deleting index 3 selects index 2, while deleting index 0
                            ' selects the new first item.
                            mbdeleting = False
                            If lvIcons.Items.Count > 0 Then
                                If del_index > 0 Then
                                    lvIcons.Items(del_index - 1).Selected = True
                                Else
                                    lvIcons.Items(0).Selected = True
                                End If
                            End If
                        Else
                            showWarningMessagbox(getLangMessage("Cannot delete - LinkIcon is in use!"), getLangMessage("Cannot delete"), "OK", "")
                        End If

                    Catch ex As Exception
                        ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
                    End Try
                Catch ex As Exception
                    ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
                End Try
                curConn.Close()
            End Using
        End If
        ' Clears the flag on the cancelled, refused and failed paths as well.
        If mbdeleting Then mbdeleting = False
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal thisID As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The passed id is kept in psongID.
        psongID = thisID

    End Sub


End Class
