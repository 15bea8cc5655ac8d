''' <summary>
''' Lets the user pick a picture, shows it resized in an image viewer, and stores it with a name and
''' URL as a new link icon. Loading the form builds the viewer and opens the file picker at once,
''' and Browse opens it again. Saving checks the fields, writes the viewer's image to a temporary
''' PNG, reads that file back as bytes, deletes it, inserts the icon, adds it to curIcons and closes
''' the form with OK. imgChanged is set when a picture loads and cleared by enablectls, and it
''' decides whether Save stores new bytes or reuses curIcon's.
''' </summary>
Public Class AddLinkIcon
    Dim pImageCtl As imagectl
    Dim mbEdit As Boolean = True
    Dim mbAdd As Boolean = False
    ''' <summary>
    ''' Holds the icon saved last, and its bytes are reused when Save runs without a new picture.
    ''' </summary>
    Dim curIcon As LinkIcon
    Dim imgChanged As Boolean
    Dim mbdeleting As Boolean
    ''' <summary>
    ''' A cancelled dialog changes nothing, and the picture is loaded resized with 128 through
    ''' resizeLinkIcon.
    ''' </summary>
    Private Sub getImage()

        Dim openDlg As New OpenFileDialog
        Try
            With openDlg
                .Filter = ("Picture files(*.bmp;*.jpg;*.gif;*.png;*.tif;*.tiff)|*.bmp;*.jpg;*.gif;*.png;*.tif;*.tiff")

                .FilterIndex = 1
                .AddExtension = True
                .RestoreDirectory = True
                .Multiselect = False
                If .ShowDialog = DialogResult.OK Then
                    Dim filename As String
                    filename = .FileName
                    Try
                        ' The viewer is normally built in Load, and here it is either created or
                        ' cleared so that the old picture never lingers under the new one.
                        If pImageCtl Is Nothing Then
                            CreateViewer()
                        Else
                            pImageCtl.clearImage()
                        End If

                        With pImageCtl
                            .AnnotLoaded = False
                            .mypb.BackColor = CurrentUser.userRTFColour.BackColour
                            .resizeLinkIcon(128, filename)
                            ' Save is enabled only if the viewer holds an image after loading, so
                            ' a file that fails to load leaves Save unchanged.
                            If .ctl_CurrentImage Then
                                imgChanged = True
                                tsbSave.Enabled = True
                            End If
                        End With
                    Catch ex As Exception
                        MsgBox(ex.Message, vbInformation, getLangMessage("Error"))
                    End Try
                End If
            End With
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try

    End Sub
    Private Sub CreateViewer()
        ' The viewer takes the panel's height and lives in pnlImage, and the Fill dock below then
        ' makes it follow the panel's size.
        pImageCtl = New imagectl(0, pnlImage.Height, pnlImage, 1)
        With pImageCtl
            .intExtraWidth = 0
            With .mypb
                .Dock = DockStyle.Fill
                .SetZoom100()
                .DocumentAlignment = GdPicture14.ViewerDocumentAlignment.DocumentAlignmentCenter
            End With
            .AnnotateMe = False
        End With
    End Sub

    Private Sub ManageLinkIcons_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            pImageCtl.clearImage()
        Catch ex As Exception
            'might have been disposed already
        End Try
    End Sub

    Private Sub ManageLinks_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        mbdeleting = False
        CreateViewer()
        ' Disables Save and clears imgChanged before the first pick, so Save becomes usable only
        ' once an image has loaded.
        enablectls(True)
        getImage()

    End Sub

    ''' <summary>
    ''' btnURL is disabled whatever bVal is, and tbURL_TextChanged enables it again once the URL box
    ''' has text.
    ''' </summary>
    Private Sub enablectls(ByVal bVal As Boolean)
        btnURL.Enabled = False
        tsbSave.Enabled = Not bVal
        imgChanged = False
    End Sub

    Private Sub BtnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbSave.Click
        ' mbEdit starts True and mbAdd False, and neither changes in this class, so this guard and
        ' the image check below do not stop a save.
        If Not mbAdd And Not mbEdit Then Exit Sub
        If mbAdd And Not imgChanged Then
            showWarningMessagbox(getLangMessage("You must select an image for the icon!") & vbCrLf & getLangMessage("Press the Browse button"), getLangMessage("No image selected"), "OK", "")
            btnBrowse.Focus()
            Exit Sub
        End If
        ' Checks run in order (image, name, URL), and the first one that fails warns and focuses
        ' its field.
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
            Dim newIcon As New LinkIcon
            If imgChanged Then
                ' The timestamp uses a 12-hour hour, so at 14:07:09 the time part reads 02_07_09.
                Dim filename As String = picFolder & "\icon_" & Format(Now, "yyMMdd_hh_mm_ss") & ".png"
                pImageCtl.savePNG(filename)

                ' Read the image file into a byte array
                Dim fs As New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Dim br As New System.IO.BinaryReader(fs)
                ' The bound fs.Length - 1 gives exactly fs.Length bytes, so a 5000-byte file fills
                ' indices 0 to 4999.
                Dim imgbin(fs.Length - 1) As Byte

                br.Read(imgbin, 0, fs.Length)
                fs.Close()
                newIcon.ImageBytes = imgbin
                ' The temporary PNG is deleted once read, so only the bytes on newIcon carry the
                ' image forward.
                My.Computer.FileSystem.DeleteFile(filename)
            Else
                'no image change - just save name and URL update
                newIcon.ImageBytes = curIcon.ImageBytes
            End If

            ' If the insert fails, curIcon is left as a new empty LinkIcon rather than the earlier
            ' one.
            curIcon = New LinkIcon
            Try
                With newIcon
                    ' iconID goes in as 0 with a fresh GUID, and the collection key below uses
                    ' whatever iconID holds after spLinkIconUpdated returns.
                    .iconID = 0
                    .iconGUID = Guid.NewGuid.ToString()
                    .canAssignIcon = True
                    .DefaultName = tbName.Text
                    .DefaultURL = tbURL.Text
                    If .spLinkIconUpdated("insert") Then
                        curIcon = newIcon
                        If curIcons Is Nothing Then curIcons = New Collection
                        ' Collection keys must be unique, so a duplicate iconID key throws here;
                        ' the handler below reports it and the dialog stays open.
                        curIcons.Add(curIcon, curIcon.iconID.ToString)
                        enablectls(True)
                        ' An OK result tells the caller that an icon was inserted and added to
                        ' curIcons.
                        DialogResult = System.Windows.Forms.DialogResult.OK
                        Me.Close()
                    Else
                        showWarningMessagbox(getLangMessage("Unable to add this Link Icon"), getLangMessage("Error"), "OK", "")
                    End If
                End With

            Catch ex As Exception
                ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")

            End Try

        Catch ex As Exception
            ShowMessageBox(ex.Message, getLangMessage("Error saving image"), "Ok", "")
        End Try

    End Sub

    Private Sub tsbCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        getImage()
    End Sub

    Private Sub btnURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnURL.Click
        If tbURL.Text = "" Then
            tbURL.Focus()
            Exit Sub
        End If
        Try
            ' Hands the text to the system's default handler, and any failure is reported with the
            ' exception message.
            Process.Start(tbURL.Text)
        Catch ex As Exception
            ShowMessageBox(getLangWebMsg("Cannot open web page. Make sure you are connected to the internet.") & vbCr & getLangMessage("Error: ") & ex.Message, getLangWebMsg("Cannot open web page"), "OK", "")
        End Try
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub New(ByVal thisID As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Dim imgList As New ImageList
    Private Sub tbURL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbURL.TextChanged
        ' Keeps the open-URL button usable only while the box has text.
        If tbURL.Text = "" Then
            btnURL.Enabled = False
        Else
            btnURL.Enabled = True
        End If
    End Sub
    Dim secondpass As Boolean = False

End Class
