Imports System.Resources

Public Class EditTitles
    Implements IISongEditorPanel
    Dim pmySong As Song
    Dim mbEdit As Boolean
    Dim mbSuccess As Boolean = False
    ''' <summary>
    ''' Stays False while LoadSettings fills the list, so the selection set during loading is not
    ''' counted as an edit in changeIndex.
    ''' </summary>
    Dim mbFirst As Boolean
    Dim mbChanged As Boolean = False
    ''' <summary>
    ''' An empty string means no error; Save checks it to decide whether each later database step
    ''' runs.
    ''' </summary>
    Dim pErrmsg As String = ""
    Private WithEvents ctlMain As SongListEdit
    Dim pdeftitle As String
    Public Delegate Sub TagChangedEventHandler(ByVal sender As Object, ByVal e As TagEventArgs)
    ''' <summary>
    ''' Raised on every assignment to Tag, even when the value is the same as before.
    ''' </summary>
    Public Event Ontagchanged As TagChangedEventHandler

    ''' <summary>
    ''' The getter derives the default from the list rather than returning the stored value, and
    ''' caches the result in pdeftitle. For example, items {"A","B"} with nothing selected gives
    ''' "A"; an empty list gives "".
    ''' </summary>
    Property strNewDefTitle As String
        Get
            If ctlMain.lbItems.Items.Count = 0 Then
                pdeftitle = ""
            Else
                If ctlMain.lbItems.SelectedIndex >= 0 Then
                    pdeftitle = ctlMain.lbItems.Items(ctlMain.lbItems.SelectedIndex).ToString
                Else
                    pdeftitle = ctlMain.lbItems.Items(0).ToString
                End If
            End If
            Return pdeftitle

        End Get
        Set(value As String)
            pdeftitle = value
        End Set
    End Property


    ''' <summary>
    ''' Shadows the control's Tag so that each assignment also notifies Ontagchanged listeners.
    ''' </summary>
    Public Overloads Property Tag As Object Implements IISongEditorPanel.Tag
        Get
            Return MyBase.Tag
        End Get
        Set(value As Object)
            MyBase.Tag = value

            Dim e As New TagEventArgs(value)
            RaiseEvent Ontagchanged(Me, e)
        End Set
    End Property
    ''' <summary>
    ''' Each call adds at most one title. A valid title clears tit, which ends the loop. Empty input
    ''' also ends it, and a duplicate leaves the method after showing a message.
    ''' </summary>
    Public Sub AddToList() Implements IISongEditorPanel.AddToList
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Prompt for titles and add each new one to the list
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim tit As String
        tit = "title"
        Do While tit <> ""
            tit = InputBox(getLangTitleMsg("Enter Title"))
            If tit <> "" Then
                ' Input over 50 characters keeps only its first 50; a 60-character entry is cut to
                ' 50 before the duplicate check.
                If tit.Length > 50 Then tit = Mid$(tit, 1, 50)
                With ctlMain.lbItems
                    For i As Integer = 0 To (.Items.Count - 1)

                        ' An exact, case-sensitive match against each existing entry, made on the
                        ' truncated text.
                        If tit = .Items.Item(i).ToString Then
                            showInfoMessage(getLangTitleMsg("This title is added already!"), getLangTitleMsg("Duplicate title"), "OK", "")
                            Exit Sub
                        End If
                    Next
                    .Items.Add(tit)
                    mbChanged = True
                    Tag = "changed"


                    tit = ""
                    pErrmsg = ""
                End With
            End If
        Loop

    End Sub
    Property errormessage As String Implements IISongEditorPanel.errormessage
        Get
            Return pErrmsg
        End Get
        Set(ByVal value As String)
            pErrmsg = value
        End Set
    End Property


    ''' <summary>
    ''' Any non-empty Tag sets mbChanged, and nothing here resets it, so once a change is reported
    ''' it stays reported.
    ''' </summary>
    Public Function hasChanges() As Boolean Implements IISongEditorPanel.hasChanges
        If Tag <> "" Then mbChanged = True
        Return mbChanged
    End Function

    ''' <summary>
    ''' Besides validating, this sets pdeftitle and may fill tbFL. Only the empty-list case sets an
    ''' error message.
    ''' </summary>
    Public Function IsValid() As Boolean Implements IISongEditorPanel.IsValid


        'if there's a title...
        If ctlMain.lbItems.Items.Count = 0 Then
            pErrmsg = "You must have at least one title for a song!"
            Return False
        End If


        If ctlMain.lbItems.SelectedIndex >= 0 Then
            pdeftitle = ctlMain.lbItems.Items(ctlMain.lbItems.SelectedIndex).ToString
        Else
            pdeftitle = ctlMain.lbItems.Items(0).ToString
        End If


        If pdeftitle = "" Then Return False




        ' A blank or whitespace-only first line is replaced with the default title.
        If Trim$(tbFL.Text) = "" Then tbFL.Text = pdeftitle

        Return True


    End Function
    ''' <summary>
    ''' Items are appended to the list box, so this expects an empty list, as right after
    ''' construction.
    ''' </summary>
    Sub LoadSettings() Implements IISongEditorPanel.LoadSettings


        mbFirst = False
        chkPrint.Visible = False
        chkUpload.Visible = False
        ' Both assignments raise Ontagchanged. Tag ends as "" so hasChanges reports no change
        ' straight after loading.
        Tag = New Object
        Tag = ""
        ' Setting these boxes fires their TextChanged handlers, but those compare against the same
        ' song values, so loading alone marks nothing changed.
        tbFL.Text = pmySong.FirstLine
        tbcopyright.Text = pmySong.CopyInfo
        If mySong.SBsong Then
            tbcopyright.Enabled = False
            btnCopyright.Enabled = False
            tbccli.Enabled = False
            chkPrint.Enabled = False
            chkUpload.Enabled = False
        End If
        tbccli.Text = mySong.CCLINumber
        tbArchive.Text = mySong.ArchiveNumber
        chkPrint.Checked = mySong.DisablePrint
        chkUpload.Checked = mySong.DisableUpload

        ' Titles is read from index 1 while the list box starts at 0, hence sel = i - 1. If the
        ' default matches the third title, i=3 and sel=2. With no match the first entry is
        ' selected; with several matches the last one wins.
        Dim sel As Integer = 0
        With mySong.Titles
            For i As Integer = 1 To .Count
                ctlMain.lbItems.Items.Add(.Item(i).ToString)
                If .Item(i).ToString = mySong.defTitle Then sel = i - 1
            Next
        End With
        If ctlMain.lbItems.Items.Count > 0 Then
            ' This fires changeIndex while mbFirst is still False, so it is not treated as an
            ' edit.
            ctlMain.lbItems.SelectedIndex = sel
            ctlMain.btnRemove.Enabled = True
        Else
            ctlMain.btnRemove.Enabled = False
        End If

        ' From here on, selection changes count as user edits.
        mbFirst = True



    End Sub

    ''' <summary>
    ''' thisEdit decides whether Save also updates the song row. The list control is created in code
    ''' and sized to end 20 pixels above tlpdtls.
    ''' </summary>
    Sub New(ByVal thisEdit As Boolean, ByVal thisSong As Song)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mbEdit = thisEdit
        pmySong = thisSong

        'Add any initialization after the InitializeComponent() call.
        'setup the song list for Titles
        ctlMain = New SongListEdit
        ctlMain.Top = 0
        ctlMain.Left = 0
        ctlMain.Height = tlpdtls.Top - 20
        Panel1.Controls.Add(ctlMain)

        ' The CCLI label, box and search picture are shown only when the current user's UseBible
        ' setting is on.
        If GlobalVar.CurrentUser.UseBible Then
            CCLIctls(True)
        Else
            CCLIctls(False)
        End If
        ctlMain.lblDesc.Text = getLangString("Edit Titles (select to make Default)")
        ctlMain.lblAdd.Text = getLangString("Add title")
        ctlMain.lblRemove.Text = getLangString("Delete title")

        ' Button and selection events are routed to the interface methods so host-driven calls and
        ' clicks share one path.
        AddHandler ctlMain.btnAdd.Click,
            Sub()
                AddToList()
            End Sub

        AddHandler ctlMain.btnRemove.Click,
            Sub()
                RemoveFromlist()
            End Sub

        AddHandler ctlMain.lbItems.SelectedIndexChanged,
            Sub()
                changeIndex()
            End Sub
    End Sub
    Private Sub CCLIctls(ByVal bVal As Boolean)

        lblCCLI.Visible = bVal
        tbccli.Visible = bVal
        pbCCLI.Visible = bVal

    End Sub
    Property mySong() As Song Implements IISongEditorPanel.mySong
        Get
            Return pmySong
        End Get
        Set(ByVal value As Song)
            pmySong = value
        End Set
    End Property


    ''' <summary>
    ''' The remove button is disabled once the list is empty, matching the state changeIndex keeps.
    ''' </summary>
    Public Sub RemoveFromList() Implements IISongEditorPanel.RemoveFromList
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Remove selected line from list displayed to user
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If ctlMain.lbItems.SelectedItem IsNot Nothing Then
            ctlMain.lbItems.Items.Remove(ctlMain.lbItems.SelectedItem)
            If ctlMain.lbItems.Items.Count = 0 Then ctlMain.btnRemove.Enabled = False
            mbChanged = True
            Tag = "changed"
        End If
    End Sub


    ''' <summary>
    ''' Runs three steps on the caller's command: delete the titles, re-add them, then update the
    ''' song row when editing. Each step runs only if pErrmsg is still empty. Exceptions are
    ''' swallowed into a generic pErrmsg, and an invalid panel returns without touching the
    ''' database.
    ''' </summary>
    Sub Save(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.Save
        'save this screen
        If Not IsValid() Then
            Exit Sub
        End If
        pErrmsg = ""
        Dim excnt As Integer

        'Delete any existing Titles
        Try
            cmd.Parameters.Clear()
            ' Titles are replaced wholesale rather than matched against the stored ones.
            cmd.CommandText = "Delete from SongTitles where SongID = @SongID"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@SongID", mySong.SongID)
            excnt = cmd.ExecuteNonQuery
        Catch ex As Exception
            pErrmsg = String.Concat("Error updating Titles")

        End Try
        'add Titles
        If pErrmsg = "" Then
            Try
                With cmd
                    .Parameters.Clear()
                    .CommandText = "AddSongTitle"
                    .CommandType = CommandType.StoredProcedure
                    ' The parameters are created once, and only @Title's value changes before each
                    ' execution, so titles are inserted in list order.
                    .Parameters.Add("@SongID", VistaDB.VistaDBType.Int)
                    .Parameters("@SongID").Value = mySong.SongID
                    .Parameters.Add("@Title", VistaDB.VistaDBType.NVarChar)
                    Dim i As Integer = 0
                    Do While i <= (ctlMain.lbItems.Items.Count - 1)
                        Dim tit As String
                        tit = ctlMain.lbItems.Items.Item(i).ToString
                        .Parameters("@Title").Value = tit
                        excnt = cmd.ExecuteNonQuery
                        i = i + 1
                    Loop
                End With

            Catch ex As Exception
                pErrmsg = String.Concat("Error updating Titles")

            End Try
        End If
        ' Only an existing song is updated here; for a new song the caller's insert command is
        ' filled through setAddParams.
        If pErrmsg = "" And mbEdit Then
            Dim chkVal As Integer = 0
            Dim upldVal As Integer = 0

            ' The two flags are written as 0 or 1 and joined directly into the SQL text; every
            ' other value goes through a parameter.
            If chkPrint.Checked = True Then chkVal = 1 Else chkVal = 0
            If chkUpload.Checked = True Then upldVal = 1 Else upldVal = 0
            With cmd
                Try
                    .Parameters.Clear()
                    cmd.CommandText = "Update Songs set maintdate = GETDATE(), DefaultTitle = @DefaultTitle," &
                        " FirstLine = @FirstLine," &
                        " CopyrightInfo = @CopyrightInfo, CCLINumber = @CCLINumber ," &
                        " songnumber = @songnumber, disableprint = " & chkVal & ", disableupload = " & upldVal &
                    " where  songid = @SongID"
                    cmd.CommandType = CommandType.Text
                    .Parameters.AddWithValue("@DefaultTitle", pdeftitle)
                    .Parameters.AddWithValue("@FirstLine", tbFL.Text)
                    .Parameters.AddWithValue("@CopyrightInfo", tbcopyright.Text)
                    .Parameters.AddWithValue("@CCLINumber", tbccli.Text)
                    .Parameters.AddWithValue("@songnumber", tbArchive.Text)
                    .Parameters.AddWithValue("@SongID", mySong.SongID)
                    excnt = cmd.ExecuteNonQuery

                Catch ex As Exception
                    pErrmsg = String.Concat("Error updating Titles")

                End Try


            End With
        End If

    End Sub
    ''' <summary>
    ''' The list control is never wider than 550 pixels and keeps its 20-pixel gap above tlpdtls as
    ''' the panel resizes.
    ''' </summary>
    Private Sub EditTitles_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        If ctlMain Is Nothing = False Then
            If Me.Width > 550 Then
                ctlMain.Width = 550
            Else
                ctlMain.Width = Me.Width
            End If
            ctlMain.Height = tlpdtls.Top - 20
        End If
    End Sub

    ''' <summary>
    ''' Keeps the remove button in step with whether anything is selected.
    ''' </summary>
    Sub changeIndex() Implements IISongEditorPanel.changeIndex
        If ctlMain.lbItems.SelectedItem IsNot Nothing Then
            ctlMain.btnRemove.Enabled = True
        Else
            ctlMain.btnRemove.Enabled = False
        End If

        If mbFirst = True Then
            mbChanged = True 'not just navigating
            Tag = "changed"
        End If

    End Sub

    ''' <summary>
    ''' Replaces any selected text, or inserts at the caret when nothing is selected.
    ''' </summary>
    Private Sub btnCopyright_Click(sender As Object, e As EventArgs) Handles btnCopyright.Click
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'add Copyright symbol where user wants it
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        tbcopyright.SelectedText = "©"
    End Sub

    ''' <summary>
    ''' Assumes cmd already holds parameters with these names; it only sets their values. The flags
    ''' are passed as 0 or 1.
    ''' </summary>
    Sub setAddParams(ByVal cmd As VistaDB.Provider.VistaDBCommand) Implements IISongEditorPanel.setAddParams
        Dim chkVal As Integer
        With cmd
            .Parameters("@DefaultTitle").Value = pdeftitle
            .Parameters("@FirstLine").Value = tbFL.Text
            .Parameters("@CopyrightInfo").Value = tbcopyright.Text
            .Parameters("@CCLINumber").Value = tbccli.Text
            .Parameters("@songnumber").Value = tbArchive.Text
            If chkPrint.Checked = True Then chkVal = 1 Else chkVal = 0
            .Parameters("@disableprint").Value = chkVal
            If chkUpload.Checked = True Then chkVal = 1 Else chkVal = 0
            .Parameters("@disableupload").Value = chkVal
        End With
    End Sub

    ''' <summary>
    ''' Finds the cached song by its SongID as a string key and rebuilds its Titles in list order,
    ''' so the cache matches what Save wrote.
    ''' </summary>
    Sub updateMySong() Implements IISongEditorPanel.updateMySong
        Dim tSong As Song
        tSong = GlobalVar.curSongs(mySong.SongID.ToString)

        tSong.defTitle = pdeftitle
        tSong.Titles.Clear()
        For i As Integer = 0 To ctlMain.lbItems.Items.Count - 1
            tSong.Titles.Add(ctlMain.lbItems.Items.Item(i).ToString)
        Next

        tSong.FirstLine = tbFL.Text
        tSong.CopyInfo = tbcopyright.Text
        tSong.CCLINumber = tbccli.Text
        tSong.ArchiveNumber = tbArchive.Text
        tSong.DisablePrint = chkPrint.Checked
        tSong.DisableUpload = chkUpload.Checked
        tSong = Nothing
    End Sub

    ''' <summary>
    ''' Copies a title into the first line, using the same selected-or-first rule as strNewDefTitle.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim tlb As ListBox
        tlb = ctlMain.lbItems
        With tlb
            If .Items.Count > 0 Then
                If .SelectedIndex >= 0 Then
                    tbFL.Text = .Items.Item(.SelectedIndex).ToString
                Else
                    tbFL.Text = ctlMain.lbItems.Items.Item(0).ToString
                End If
            Else
                tbFL.Text = ""
            End If
        End With
        tlb = Nothing
    End Sub

    ''' <summary>
    ''' This handler and the three below it mark a change only when the text differs from the loaded
    ''' song value; typing the original back does not clear mbChanged.
    ''' </summary>
    Private Sub tbccli_TextChanged(sender As Object, e As EventArgs) Handles tbccli.TextChanged
        If tbccli.Text <> pmySong.CCLINumber Then
            mbChanged = True
            Tag = "changed"
        End If
    End Sub
    Private Sub tbFL_TextChanged(sender As Object, e As EventArgs) Handles tbFL.TextChanged
        If tbFL.Text <> pmySong.FirstLine Then
            mbChanged = True
            Tag = "changed"
        End If
    End Sub

    Private Sub tbcopyright_TextChanged(sender As Object, e As EventArgs) Handles tbcopyright.TextChanged
        If tbcopyright.Text <> pmySong.CopyInfo Then
            mbChanged = True
            Tag = "changed"
        End If
    End Sub

    Private Sub tbArchive_TextChanged(sender As Object, e As EventArgs) Handles tbArchive.TextChanged
        If tbArchive.Text <> pmySong.ArchiveNumber Then
            mbChanged = True
            Tag = "changed"
        End If
    End Sub
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles pbCCLI.Click
        'find Song in CCLI
        Dim srchtext As String
        srchtext = ""
        ' The default title is trimmed and spaces become "+" for the search query; an empty
        ' default gives an empty query.
        If Trim$(strNewDefTitle) <> "" Then srchtext = Replace(Trim$(strNewDefTitle), " ", "+")
        ' The user's country code picks the regional search site, and any unlisted code falls back
        ' to the last case.
        Select Case GlobalVar.CurrentUser.CCLIcountry
            Case "US" 'USA
                PMProdetails.PMSoftwareLink("http://us.search.ccli.com/search/results?SearchText=" & srchtext)
            Case "ZA" 'South Africa
                PMProdetails.PMSoftwareLink("http://za.search.ccli.com/search/results?SearchText=" & srchtext)
            Case "AU" 'Australia
                PMProdetails.PMSoftwareLink("http://au.search.ccli.com/search/results?SearchText=" & srchtext)
            Case Else 'United Kingdom
                PMProdetails.PMSoftwareLink("http://uk.search.ccli.com/search/results?SearchText=" & srchtext)
        End Select

    End Sub
End Class
