' Shows the link icons stored in the database and lets the user give one to a song with an edited
' name and URL. On load, fillIconList runs stored procedure sp_LinkIcons. It caches each row as a
' LinkIcon in GlobalVar.curIcons, keyed by the icon ID as text. It also adds a list view item
' whose Tag holds that same key. Selecting an item looks up the cached icon, shows its image in
' the GdPicture viewer and fills the text boxes. The assign button then hands that object back
' through GlobalVar.getIcon and closes the form with OK.
Imports GdPicture14
Imports VistaDB
Imports VistaDB.Provider

Public Class assignLinkIcons
    Dim picViewer As GdPicture14.GdViewer
    ''' <summary>
    ''' Wrapper that owns the GdViewer; picViewer is set from its mypb property in CreateViewer, so
    ''' both must be created together.
    ''' </summary>
    Dim pImageCtl As imagectl 'note the difference between the control and its picturebox owner
    Dim mbEdit As Boolean = True
    Dim mbAdd As Boolean = False
    Dim curIcon As LinkIcon
    Dim curlvItem As ListViewItem
    Dim imgChanged As Boolean
    Dim mbdeleting As Boolean
    Dim imgList As New ImageList
    ''' <summary>
    ''' Gate for the selection handler: while False, the next selection event is skipped. Every path
    ''' that runs the handler or reloads a non-empty list sets it to True, and nothing sets it back.
    ''' </summary>
    Dim secondpass As Boolean = False
    Dim mbAssigning As Boolean
    Dim psongID As Integer

#Region "Toolbar Buttons"
    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mbEdit = False
        mbAdd = True
        enablectls(False)
        getImage()

    End Sub
    ''' <summary>
    ''' Lets the user pick an image file and loads it into the viewer, sized to 160. imgChanged is
    ''' set only when the wrapper reports a current image that is not zero.
    ''' </summary>
    Private Sub getImage()
        'this gets the image from the camera or file

        Dim openFileDlg As New OpenFileDialog
        Try
            With openFileDlg
                .Filter = "Picture files(*.bmp;*.jpg;*.gif;*.png;*.tif;*.tiff)" _
                                  & "|*.bmp;*.jpg;*.gif;*.png;*.tif;*.tiff"
                .FilterIndex = 1
                .AddExtension = True
                .RestoreDirectory = True
                .Multiselect = False
                If .ShowDialog = DialogResult.OK Then

                    Dim p As String = .FileName
                    Try
                        ' The viewer is created on demand if the form has none yet; otherwise the
                        ' old image is cleared before the new one loads.
                        If pImageCtl Is Nothing Then
                            'need to create a new imageCtl

                            CreateViewer()
                        Else
                            pImageCtl.clearImage()

                        End If
                        With pImageCtl
                            .AnnotLoaded = False
                            'uses a control that holds a picturebox
                            picViewer.BackColor = GlobalVar.CurrentUser.userRTFColour.BackColour
                            .resizeLinkIcon(160, p)

                            If .ctl_CurrentImage <> 0 Then
                                imgChanged = True
                            End If


                        End With

                    Catch exc As Exception
                        MsgBox(exc.Message, MsgBoxStyle.Information, LanguageStrings.getLangMessage("Error"))
                    End Try


                End If
            End With

        Catch ex As Exception
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the imagectl inside pnlImage and takes its viewer into picViewer. Every display call
    ''' in this form goes through picViewer, so this must run before any image is shown.
    ''' </summary>
    Private Sub CreateViewer()
        ''''this turns the pb into an imageviewer''''''''

        pImageCtl = New imagectl(0, pnlImage.Height, pnlImage, 1)
        pImageCtl.intExtraWidth = 0

        'Assign it to the PictureBox property.

        picViewer = pImageCtl.mypb
        picViewer.Dock = DockStyle.Fill
        picViewer.SetZoom100()
        picViewer.DocumentAlignment = CType(2, ViewerDocumentAlignment)
        pImageCtl.AnnotateMe = False


    End Sub
#End Region

    Private Sub ManageLinkIcons_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try

            ' Any failure here, for example a missing viewer, is swallowed so the form can still
            ' close.
            pImageCtl.clearImage()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ManageLinks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mbdeleting = False
        CreateViewer()
        enablectls(True)
        fillIconList()

    End Sub

    ''' <summary>
    ''' Rebuilds the icon list from scratch. The list view, the image list and GlobalVar.curIcons
    ''' are all replaced, so item positions and image indexes stay in step with the rows returned.
    ''' </summary>
    Private Sub fillIconList()
        'add LinkIcons name and unique id to the Listview
        Try
            lvIcons.Clear()
            imgList = New ImageList
            With imgList
                .ColorDepth = ColorDepth.Depth32Bit
                .ImageSize = New Size(32, 32)
            End With
            lvIcons.LargeImageList = imgList
            Dim taglistArray As New DataTable()

            Using cn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                Dim cmd As New VistaDBCommand()

                cn.Open()

                Try
                    cmd.Connection = cn
                    cmd.CommandType =
                    CommandType.StoredProcedure

                    cmd.CommandText = "sp_LinkIcons"
                    With cmd
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@pvchAction", "select")
                        ' The "select" action is given placeholder values for every parameter,
                        ' with CanAssign fixed at 1.
                        .Parameters.Add("@iconID", VistaDBType.Int).Value = 0
                        .Parameters.Add("@LinkIcon", VistaDBType.Image).Value = DBNull.Value
                        .Parameters.Add("@iconGUID", VistaDBType.NVarChar).Value = ""
                        .Parameters.Add("@name", VistaDBType.NVarChar).Value = ""
                        .Parameters.Add("@url", VistaDBType.NVarChar).Value = ""
                        .Parameters.Add("@CanAssign", VistaDBType.Bit).Value = 1 'always get can assign

                        .Parameters.Add("@IDENTITY", VistaDBType.Int)
                        .Parameters("@IDENTITY").Direction =
                                                ParameterDirection.Output

                        Dim da As New VistaDBDataAdapter(cmd)
                        da.Fill(taglistArray)

                    End With

                Catch ex As Exception
                    GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
                End Try

                cn.Close()

            End Using
            ' A fresh Collection keyed by iconID text; a duplicate iconID in the results makes Add
            ' throw. The outer handler then shows the message and the remaining rows are not
            ' loaded.
            GlobalVar.curIcons = New Collection
            For Each r1 As DataRow In taglistArray.Rows

                curIcon = New LinkIcon()
                ' A row whose LinkIcon is DBNull fails this cast in the same way, ending the load
                ' at that row.
                Dim bytes As Byte() = CType(r1("LinkIcon"), Byte())
                With curIcon
                    .ImageBytes = bytes
                    .iconID = r1("iconID")
                    .iconGUID = r1("iconGUID").ToString
                    .DefaultName = r1("DefaultName").ToString
                    .DefaultURL = r1("DefaultURL").ToString
                    .canAssignIcon = r1("CanAssign")
                    GlobalVar.curIcons.Add(curIcon, curIcon.iconID.ToString)

                    ' addImageToList reads curIcon for the key, name and tag, so curIcon must be
                    ' filled before this call.
                    addImageToList(bytes)

                End With
            Next



        Catch ex As Exception
            GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
        If lvIcons.Items.Count > 0 Then

            ' Arming the gate first means selecting item 0 really displays it, instead of being
            ' swallowed as a first event.
            secondpass = True ' eliminates the need to do second click event
            lvIcons.Items(0).Selected = True

        End If
    End Sub
    ''' <summary>
    ''' Adds one image to imgList under the icon ID key. It then adds a matching list item whose Tag
    ''' is the same ID, which the selection handler uses to find the icon in GlobalVar.curIcons.
    ''' </summary>
    Private Sub addImageToList(ByVal img_buffer() As Byte)
        'add the image associated with the LinkIcon object to the
        'imagelistthe user has selected

        Dim ms As New System.IO.MemoryStream(img_buffer, True)
        ms.Write(img_buffer, 0, img_buffer.Length)
        imgList.Images.Add(curIcon.iconID.ToString, New Bitmap(ms))
        ms.Close()
        Dim lvItem As ListViewItem
        lvItem = New ListViewItem
        lvItem.Text = curIcon.DefaultName.ToString
        ' The image was just appended, so its index is the last one. For example, the third icon
        ' loaded gets index 2.
        lvItem.ImageIndex = imgList.Images.Count - 1
        lvItem.Tag = curIcon.iconID.ToString
        lvIcons.Items.Add(lvItem)

    End Sub
    ''' <summary>
    ''' Passing True gives browse mode, with the list and New button enabled and the text boxes
    ''' read-only and out of the tab order. Passing False gives the reverse, for editing. The URL
    ''' button is always disabled here; checkcurIcon or tsbEdit_Click turn it back on.
    ''' </summary>
    Private Sub enablectls(ByVal bVal As Boolean)
        lvIcons.Enabled = bVal

        tsbNew.Enabled = bVal

        btnURL.Enabled = False

        tbName.ReadOnly = bVal
        tbName.TabStop = Not bVal

        tbURL.ReadOnly = bVal
        tbURL.TabStop = Not bVal

        imgChanged = False

        imgChanged = False
    End Sub

    ''' <summary>
    ''' The event also fires when an item is deselected; only the newly selected item (e.IsSelected)
    ''' is handled.
    ''' </summary>
    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvIcons.ItemSelectionChanged
        'gets the clicked item from the listview and displays it in the imgviewer
        If Not secondpass Then
            secondpass = True
            Exit Sub
        Else
            secondpass = True
        End If

        If e.IsSelected = True Then
            clearItems()
            curlvItem = e.Item


            Dim node As String = ""
            node = e.Item.Tag

            ' An item with an empty Tag is ignored, leaving the cleared viewer and empty text
            ' boxes.
            If node <> "" Then
                'it is not the root node
                curIcon = New LinkIcon
                ' curIcon is the cached object itself, not a copy. Setting LinkID here, or the
                ' name and URL later in tsbAssign_Click, changes the entry in GlobalVar.curIcons.
                curIcon = CType(GlobalVar.curIcons(node), LinkIcon)
                curIcon.LinkID = 0
                displayInViewer(curIcon.ImageBytes)
                tbName.Text = e.Item.Text
                tbURL.Text = curIcon.DefaultURL
                checkcurIcon()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Turns stored image bytes into a Bitmap and hands it to the GdPicture viewer.
    ''' </summary>
    Private Sub displayInViewer(ByVal arbyte() As Byte)
        Dim ms As New System.IO.MemoryStream(arbyte, True)
        ms.Write(arbyte, 0, arbyte.Length)
        picViewer.DisplayFromBitmap(New Bitmap(ms))


        arbyte = Nothing
    End Sub
    ''' <summary>
    ''' The icon's canAssignIcon flag decides whether it can be assigned and whether its name and
    ''' URL can be edited. The assign button is made visible either way, whichever constructor was
    ''' used.
    ''' </summary>
    Private Sub checkcurIcon()
        tsbAssign.Visible = True
        If curIcon.canAssignIcon Then
            tsbAssign.Enabled = True
            tbName.ReadOnly = False
            tbURL.ReadOnly = False
            btnURL.Enabled = True

        Else
            tsbAssign.Enabled = False
            tbName.ReadOnly = True
            tbURL.ReadOnly = True
            btnURL.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' After a new icon is added, the list is reloaded and the last item is selected, which shows
    ''' it through the selection handler.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNew.Click
        'add a new icon to the list of icons
        AddLinkIcon.ShowDialog()
        If AddLinkIcon.DialogResult = Windows.Forms.DialogResult.OK Then
            fillIconList()
            lvIcons.Items(lvIcons.Items.Count - 1).Selected = True
        End If

    End Sub

    Private Sub tsbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mbEdit = True
        mbAdd = False
        enablectls(False)
        btnURL.Enabled = True
        imgChanged = False
    End Sub

    Private Sub tsbCancel_Click(sender As Object, e As EventArgs) Handles tsbCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub clearItems()
        picViewer.Clear()
        tbName.Text = ""
        tbURL.Text = ""
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'if the user wants to change the image to something else
        getImage()


    End Sub

    ''' <summary>
    ''' Process.Start gives the text to the shell, so the default handler for the URL opens it. Any
    ''' failure is reported instead of thrown.
    ''' </summary>
    Private Sub btnURL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnURL.Click
        ' turns the text in the url textbox to a url and launches
        ' the user's default browser with it
        If tbURL.Text = "" Then
            tbURL.Focus()
            Exit Sub
        End If
        Try
            Process.Start(tbURL.Text)

        Catch exp As Exception
            GlobalVar.ShowMessageBox(LanguageStrings.getLangWebMsg("Cannot open web page. Make sure you are connected to the internet.") & vbCr _
                                     & LanguageStrings.getLangMessage("Error: ") & exp.Message, LanguageStrings.getLangWebMsg("Cannot open web page"), "OK", "")


        End Try

    End Sub

    ''' <summary>
    ''' Only an icon marked assignable is passed back. The name and URL come from the text boxes, so
    ''' edits made here go to the song's link and not to the icon's stored defaults.
    ''' </summary>
    Private Sub tsbAssign_Click(sender As Object, e As EventArgs) Handles tsbAssign.Click
        'this allows the user to assign the displayed icon to the current song
        'this icon, or the default info, can be changed after it is assigned
        'changes here will not affect the default settings         
        If Not curIcon Is Nothing Then

            If curIcon.canAssignIcon = False Then
                GlobalVar.showInfoMessage(LanguageStrings.getLangMessage("The selected icon is not allowed to be assigned to a song!"), LanguageStrings.getLangMessage("Cannot assign this icon"), "OK", "")
                Exit Sub
            End If
            GlobalVar.getIcon = curIcon
            Try
                With GlobalVar.getIcon
                    .LinkName = tbName.Text
                    .LinkURL = tbURL.Text
                    .canEditSongLink = True
                End With
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Catch exc As Exception
                GlobalVar.showWarningMessagbox("Unable to assign icon" & vbCrLf & exc.Message, LanguageStrings.getLangMessage("Cannot assign this icon"), "OK", "")
            End Try

        Else
            ' With no icon selected, the user can pick one or press Cancel. Cancel clears
            ' GlobalVar.getIcon and closes the form.
            If GlobalVar.showInfoMessage(LanguageStrings.getLangMessage("Please select an icon to assign to the song!"), LanguageStrings.getLangMessage("No icon to assign"), "OK", LanguageStrings.getLangMessage("Cancel")) = DialogResult.Cancel Then
                GlobalVar.getIcon = Nothing
                Me.Close()
            End If
        End If
    End Sub


#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' Used when no song is involved; the assign button starts hidden.
    ''' </summary>
    Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        tsbAssign.Visible = False

        'Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Keeps the song ID in psongID and shows the assign button from the start.
    ''' </summary>
    Sub New(ByVal thisID As Integer)

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        psongID = thisID
        tsbAssign.Visible = True


        'Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

End Class
