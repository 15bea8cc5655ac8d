' Adding, editing, duplicating and deleting songs in the song editor (SongEditor and its panels),
' libraries and web links; and the database template the start-up steps copy.
Imports System.Windows.Forms
Imports VistaDB.Provider

<TestFixture>
Public Class SongEditorJobsTests
    ''' <summary>
    ''' The default instances of the main window and the song list, so the tests here drive the same
    ''' forms the program shows.
    ''' </summary>
    Private Shared ReadOnly Property Main As MDIMain
        Get
            Return JalriLin.My.MyProject.Forms.MDIMain
        End Get
    End Property

    Private Shared ReadOnly Property List As SelectSong
        Get
            Return JalriLin.My.MyProject.Forms.SelectSong
        End Get
    End Property

    ''' <summary>Runs act while a timer answers each modal dialog that opens: a file dialog with the file given, else
    ''' Yes where offered, else it closes.</summary>
    Private Shared Function Dialogs(act As Action, Optional file As String = "", Optional answer As Action(Of Form) = Nothing) As List(Of String)
        ' seen lists each modal dialog met, by Name, or by Text where Name is empty, in the order
        ' it was first handled.
        Dim seen As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread even while act waits in a modal dialog's
        ' message loop, so it can answer dialogs that would otherwise block act.
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each fo As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If fo.Modal AndAlso fo.Visible Then
                                       ' A form already handed to answer is tagged and skipped, so
                                       ' the custom answer runs once per dialog even if the dialog
                                       ' stays open over several ticks.
                                       If fo.Tag Is "answered" Then Continue For
                                       seen.Add(If(fo.Name = "", fo.Text, fo.Name))
                                       If answer IsNot Nothing Then
                                           fo.Tag = "answered"
                                           Dim this As Form = fo
                                           ' answer runs through BeginInvoke outside the tick,
                                           ' because it may open a further modal dialog that needs
                                           ' the timer to keep running.
                                           fo.BeginInvoke(Sub() answer(this))
                                           Continue For
                                       End If
                                       ' A file dialog is recognised by its editable combo box.
                                       ' When a file is given, its name is typed there and Open is
                                       ' pressed.
                                       Dim name = AllControls(fo).OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                       If file <> "" AndAlso name IsNot Nothing Then
                                           name.Text = file
                                           AllControls(fo).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                           Continue For
                                       End If
                                       Dim yes = fo.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                                       ' With no file and no custom answer, Yes is pressed if the
                                       ' form has such a button at its top level; otherwise the
                                       ' form is closed.
                                       If yes IsNot Nothing Then yes.PerformClick() Else fo.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
            ' DoEvents runs the work queued by the answers before the timer is stopped.
            Application.DoEvents()
        Finally
            t.Stop()
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' A depth-first list of every control under c, each parent before its own children.
    ''' </summary>
    Private Shared Function AllControls(c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each x As Control In c.Controls
            l.Add(x) : l.AddRange(AllControls(x))
        Next
        Return l
    End Function

    Private Shared Function Editor() As SongEditor
        Application.DoEvents()
        ' DoEvents lets a newly opened editor show up in OpenForms. The last SongEditor there is
        ' taken as the one just opened.
        Return Application.OpenForms.OfType(Of SongEditor).Last()
    End Function

    ''' <summary>
    ''' Selects the tree node with that name at the top level or one level down, which brings up its
    ''' panel. DoEvents lets the panel appear before it is used.
    ''' </summary>
    Private Shared Sub ShowPanel(ed As SongEditor, node As String)
        For Each n As TreeNode In ed.tvSelect.Nodes
            If n.Name = node Then ed.tvSelect.SelectedNode = n
            For Each c As TreeNode In n.Nodes
                If c.Name = node Then ed.tvSelect.SelectedNode = c
            Next
        Next
        Application.DoEvents()
    End Sub

    Private Shared Function TitleList(ed As SongEditor) As ListBox
        ' The titles panel's list box, found by name at any depth.
        Return CType(ed.pnlTitles.Controls.Find("lbItems", True)(0), ListBox)
    End Function

    ''' <summary>New song from the main window (OpenSongEditor, as File ▸ New does), a chord sheet and a title typed in, then Save.</summary>
    Private Shared Function AddSong(title As String, chords As String, Optional fill As Action(Of SongEditor) = Nothing) As Song
        ' The Song object is taken from the editor before saving, so its SongID can still be read
        ' once the editor has closed.
        Dim ed As SongEditor = NewSongEditor()
        Dim song As Song = ed.maintSong
        ' An empty chord sheet leaves the chords panel untouched.
        If chords <> "" Then
            ShowPanel(ed, "nodeChords")
            ed.pnlChords.rtbSong.Text = chords
        End If
        ' fill runs after the chords are typed and before the title is added and saved, so its
        ' changes go into the same save.
        If fill IsNot Nothing Then fill(ed)
        SaveWithTitle(ed, title)
        Return song
    End Function

    Private Shared Function NewSongEditor() As SongEditor
        GlobalVar.CurrentUser.setpref = True
        GlobalVar.CurrentUser.ShowStartMenu = False
        If Not Main.Visible Then Main.Show()
        Main.OpenSongEditor()
        Return Editor()
    End Function

    Private Shared Sub SaveWithTitle(ed As SongEditor, title As String)
        ShowPanel(ed, "nodeTitles")
        TitleList(ed).Items.Add(title)
        ed.pnlTitles.Tag = "changed"
        ' Save must raise no dialog at all and must close the editor, which disposes it.
        Assert.IsEmpty(Dialogs(Sub() ed.btnSave.PerformClick()))
        Assert.IsTrue(ed.IsDisposed)
    End Sub

    ''' <summary>The song list showing all songs, with the song of this title selected.</summary>
    Private Shared Function SelectInList(title As String) As SelectSong
        ' All titles are shown and the list is refreshed, so songs saved since the last look are
        ' listed before the title is searched for.
        Main.DisplayAllTitles()
        Main.tsbRefresh.PerformClick()
        List.lbTitles.SelectedIndex = List.lbTitles.FindStringExact(title)
        Application.DoEvents()
        Return List
    End Function

    Private Shared Function Count(sql As String, id As Integer) As Integer
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Dim cmd As VistaDBCommand = con.CreateCommand()
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@SongID", id)
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' A blank 16x16 PNG as bytes, used as the picture of link icons that are inserted straight
    ''' into the database.
    ''' </summary>
    Private Shared Function Png() As Byte()
        Using bmp As New Drawing.Bitmap(16, 16), ms As New MemoryStream
            bmp.Save(ms, Drawing.Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    <Test>
    Public Sub TemplateIsAcceptedAndItsProceduresRun()
        ' The template database must have been found, CreateColumns must succeed for the current
        ' user's GUID, and the user must have an ID.
        Assert.IsFalse(GlobalVar.gDBnotfound)
        Assert.IsTrue(GlobalVar.dbConnections.CreateColumns(GlobalVar.CurrentUser.userGUID))
        Assert.Greater(GlobalVar.CurrentUser.userID, 0)
        Dim icon As New LinkIcon With {.DefaultName = "Template check", .DefaultURL = "https://example.org/", .iconGUID = Guid.NewGuid.ToString, .ImageBytes = Png()}
        ' Inserting a link icon through its stored procedure must fill iconID with the new row's
        ' ID.
        Assert.IsTrue(icon.spLinkIconUpdated("insert"))
        Assert.Greater(icon.iconID, 0)
    End Sub

    <Test>
    Public Sub NewSongIsSavedReadBackEditedAndDeleted()
        Dim added As Song = AddSong("Dawn Chorus Test", "C        G" & vbLf & "Dawn is breaking" & vbLf & "Am       F" & vbLf & "over the hills")
        Assert.Greater(added.SongID, 0)
        Dim stored As New Song
        VistaDBConn.setThisSong(stored, added.SongID)
        ' The first title is read at index 1. FirstLine holds the title here, not a lyric line.
        Assert.AreEqual("Dawn Chorus Test", stored.Titles(1))
        Assert.AreEqual("Dawn Chorus Test", stored.FirstLine)
        StringAssert.Contains("Dawn is breaking", stored.Lyrics)

        SelectInList("Dawn Chorus Test").EditSong()
        Dim ed As SongEditor = Editor()
        Assert.IsTrue(ed.mbEdit)
        ShowPanel(ed, "nodeCopy")
        ed.pnlTitles.tbcopyright.Text = "Test Music 2026"
        Assert.IsEmpty(Dialogs(Sub() ed.btnSave.PerformClick()))
        stored = New Song
        VistaDBConn.setThisSong(stored, added.SongID)
        Assert.AreEqual("Test Music 2026", stored.CopyInfo)

        SelectInList("Dawn Chorus Test")
        ' Deleting asks for confirmation, answered Yes, and then reports the deletion. Afterwards
        ' neither the song row nor any title row is left.
        Assert.AreEqual({"Confirm delete", "Song deleted"}, Dialogs(Sub() List.startDeleteSong()).ToArray)
        Assert.AreEqual(0, Count("select count(*) from Songs where SongID = @SongID", added.SongID))
        Assert.AreEqual(0, Count("select count(*) from SongTitles where SongID = @SongID", added.SongID))
    End Sub

    <Test>
    Public Sub SheetMusicPagesComeFromAnImageFileAndAPdf()
        ' A white 300x400 image with one line drawn on it, saved under the temp folder with a
        ' space in its name.
        Dim png As String = Path.Combine(Path.GetTempPath(), "jobsC page one.png")
        Using bmp As New Drawing.Bitmap(300, 400), g = Drawing.Graphics.FromImage(bmp)
            g.Clear(Drawing.Color.White)
            g.DrawLine(Drawing.Pens.Black, 20, 100, 280, 100)
            bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim ed As SongEditor = NewSongEditor()
        Dim song As Song = ed.maintSong
        ShowPanel(ed, "nodeMusic")
        Dim music As EditMusic2 = ed.pnlMusic
        music.tcaMenu.SelectedTab = music.tpImage
        ' The image is imported through the file dialog, and a copy must appear in the picture
        ' folder under the same name.
        Dialogs(Sub() music.btnImportImage.PerformClick(), png)
        Assert.IsTrue(File.Exists(Path.Combine(GlobalVar.picFolder, "jobsC page one.png")))
        music.tcaMenu.SelectedTab = music.tpPDF
        ' The PDF's two pages are listed, then all are selected and added.
        Dialogs(Sub() music.tsOpen.PerformClick(), Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "SheetPages.pdf"))
        Assert.AreEqual(2, music.lvPage.Items.Count)
        music.tsbSelAllPages.PerformClick()
        music.tsbAddSelPDF.PerformClick()
        ' The pages are added in the background, so DoEvents runs until there are three
        ' thumbnails, the image and two PDF pages, or until 30 s have passed.
        Dim until As Date = Date.Now.AddSeconds(30)
        While music.ThumbnailEx1.ItemCount < 3 AndAlso Date.Now < until
            Application.DoEvents()
        End While
        SaveWithTitle(ed, "Sheet Pages Test")
        Dim stored As New Song
        VistaDBConn.setThisSong(stored, song.SongID)
        ' After saving, curDisplay is 1 and there are three SongImages rows, one for each page.
        Assert.AreEqual(1, stored.curDisplay)
        Assert.AreEqual(3, Count("select count(*) from SongImages where SongID = @SongID", song.SongID))
    End Sub

    <Test>
    Public Sub DuplicateIsSavedAsANewSongUnderItsOwnTitleWithItsWebLinks()
        Dim original As Song = AddSong("Duplicate Source Test", "D        A" & vbLf & "Rivers run to the sea")
        ' The web link is attached to the source song straight in the database, before the
        ' duplicate is made.
        Dim icon As New LinkIcon With {.DefaultName = "Duplicate Link Test", .LinkName = "Duplicate Link Test", .iconGUID = Guid.NewGuid.ToString, .ImageBytes = Png()}
        Assert.IsTrue(icon.spLinkIconUpdated("insert") AndAlso icon.spSongLinkUpdated("insert", original.SongID))
        SelectInList("Duplicate Source Test").CreateDuplicate()
        Dim ed As SongEditor = Editor()
        ' mbEdit is False because the duplicate opens as a new song, which gets a new SongID when
        ' it is saved.
        Assert.IsFalse(ed.mbEdit)
        Dim copy As Song = ed.maintSong
        SaveWithTitle(ed, "Duplicate Copy Test")
        Assert.AreNotEqual(original.SongID, copy.SongID)
        Dim stored As New Song
        VistaDBConn.setThisSong(stored, copy.SongID)
        Assert.AreEqual("Duplicate Copy Test", stored.Titles(1))
        StringAssert.Contains("Rivers run to the sea", stored.Lyrics)
        ' The copy keeps the source's lyrics and carries its web link under the copy's own SongID.
        Assert.AreEqual(1, Count("select count(*) from SongLinks where SongID = @SongID and LinkName = 'Duplicate Link Test'", copy.SongID))
    End Sub

    <Test>
    Public Sub SongJoinsANewLibraryAndLeavesIt()
        Dim song As Song = AddSong("Library Member Test", "E        B" & vbLf & "Evening falls")
        Dim inLibrary = Function() Count("select count(*) from SongBook where SongID = @SongID and BookName = 'Evening Hymns Test'", song.SongID)
        ' The answer handles NewLibrary and also the dialog opened from it that asks for the new
        ' library's name.
        Dim seen = Dialogs(Sub() SelectInList("Library Member Test").AddToLibraryToolStripMenuItem.PerformClick(), answer:=
            Sub(fo)
                If TypeOf fo Is NewLibrary Then
                    Dim dlg = CType(fo, NewLibrary)
                    ' When the library does not exist yet, the link label's private click handler
                    ' is called through reflection to open the dialog that creates it.
                    If dlg.lbLibraries.FindStringExact("Evening Hymns Test") < 0 Then
                        GetType(NewLibrary).GetMethod("llAddAuthor_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dlg, {dlg.llAddAuthor, New LinkLabelLinkClickedEventArgs(dlg.llAddAuthor.Links(0))})
                    End If
                    dlg.lbLibraries.SelectedIndex = dlg.lbLibraries.FindStringExact("Evening Hymns Test")
                    dlg.OK_Button.PerformClick()
                Else
                    AllControls(fo).OfType(Of TextBox).First().Text = "Evening Hymns Test"
                    AllControls(fo).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "OK").PerformClick()
                End If
            End Sub)
        ' The dialogs met, in order: NewLibrary, then Create Library opened from it.
        Assert.AreEqual({"NewLibrary", "Create Library"}, seen.ToArray)
        Assert.AreEqual(1, inLibrary())
        ' ClickHandler with a button whose text is the library name shows that library's songs, so
        ' only the new song is listed.
        Main.ClickHandler(New ToolStripButton("Evening Hymns Test"), EventArgs.Empty)
        Assert.AreEqual({"Library Member Test"}, List.lbTitles.Items.Cast(Of Object).Select(Function(o) List.lbTitles.GetItemText(o)).ToArray)
        List.lbTitles.SelectedIndex = 0
        ' Removing the song asks for one confirmation, answered Yes, after which the song is no
        ' longer in the library.
        Assert.AreEqual({"Confirm remove"}, Dialogs(Sub() List.RemoveFromLibraryToolStripMenuItem.PerformClick()).ToArray)
        Assert.AreEqual(0, inLibrary())
        ' Switches the list back to all songs, so the tests that follow see every title.
        Main.ClickHandler(New ToolStripButton(LanguageStrings.getLangString("All Songs")), EventArgs.Empty)
    End Sub

    <Test>
    Public Sub NewLinkIconIsAssignedToASongAsAWebLink()
        Dim png As String = Path.Combine(Path.GetTempPath(), "jobsC link icon.png")
        Using bmp As New Drawing.Bitmap(64, 64), g = Drawing.Graphics.FromImage(bmp)
            g.Clear(Drawing.Color.SteelBlue)
            bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim song As Song = AddSong("Web Link Test", "F        C" & vbLf & "Bells are ringing")
        ' One answer serves three dialogs: ManageLinkIcons, where a new icon with a name and
        ' address is saved, assignLinkIcons, where it is assigned, and the Open dialog for the
        ' icon's picture.
        Dim answer As Action(Of Form) =
            Sub(fo)
                If TypeOf fo Is ManageLinkIcons Then
                    Dim dlg = CType(fo, ManageLinkIcons)
                    dlg.tsbNew.PerformClick()
                    dlg.tbName.Text = "Rehearsal Track Test"
                    dlg.tbURL.Text = "https://example.org/rehearsal"
                    dlg.tsbSave.PerformClick()
                    dlg.Close()
                ElseIf TypeOf fo Is assignLinkIcons Then
                    Dim dlg = CType(fo, assignLinkIcons)
                    Dim item As ListViewItem = dlg.lvIcons.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Rehearsal Track Test")
                    ' Selecting, clearing and selecting again raises at least one change to
                    ' selected, whatever the item's state was before.
                    item.Selected = True : item.Selected = False : item.Selected = True
                    dlg.tsbAssign.PerformClick()
                Else
                    AllControls(fo).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = png
                    AllControls(fo).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                End If
            End Sub
        ' Saving in ManageLinkIcons opens the Open dialog for the picture, which is recorded
        ' second.
        Assert.AreEqual({"ManageLinkIcons", "Open"}, Dialogs(Sub() Main.tsmManageLinkIcons.PerformClick(), answer:=answer).ToArray)
        Assert.AreEqual({"assignLinkIcons"}, Dialogs(Sub() SelectInList("Web Link Test").AddWebLinkToolStripMenuItem.PerformClick(), answer:=answer).ToArray)
        Assert.AreEqual(1, Count("select count(*) from SongLinks where SongID = @SongID and LinkURL = 'https://example.org/rehearsal'", song.SongID))
        ' flLinks shows exactly one link for the selected song.
        Assert.AreEqual(1, List.flLinks.Controls.Count)
    End Sub

    <Test>
    Public Sub RemoveWebLinkDeletesTheLinkPicked()
        Dim song As Song = AddSong("Two Links Test", "A        D" & vbLf & "Two roads to town")
        For Each name As String In {"Chart Link Test", "Video Link Test"}
            Dim icon As New LinkIcon With {.DefaultName = name, .LinkName = name, .iconGUID = Guid.NewGuid.ToString, .ImageBytes = Png()}
            Assert.IsTrue(icon.spLinkIconUpdated("insert") AndAlso icon.spSongLinkUpdated("insert", song.SongID))
        Next
        ' pick selects the Video link in the popup's list and raises the list's protected OnClick
        ' through reflection, as a mouse click would.
        Dim pick As Action(Of Form) = Sub(fo)
                                          Dim lb As ListBox = CType(fo, PopupContainer).ctlItems.lbCtl
                                          lb.SelectedIndex = lb.FindStringExact("Video Link Test")
                                          GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lb, {EventArgs.Empty})
                                      End Sub
        Assert.AreEqual({"PopupContainer"}, Dialogs(Sub() SelectInList("Two Links Test").RemoveWebLinkToolStripMenuItem.PerformClick(), answer:=pick).ToArray)
        Assert.AreEqual(0, Count("select count(*) from SongLinks where SongID = @SongID and LinkName = 'Video Link Test'", song.SongID))
        ' Only the link picked is removed. The other remains both in the database and in the song
        ' list's link panel.
        Assert.AreEqual(1, Count("select count(*) from SongLinks where SongID = @SongID", song.SongID))
        Assert.AreEqual(1, List.flLinks.Controls.Count)
    End Sub

    <Test>
    Public Sub FirstSongSavedIntoTheEmptiedSongListIsListed()
        AddSong("Soon Deleted Test", "C        G" & vbLf & "Here for a while")
        SelectInList("Soon Deleted Test")
        ' Every song in the list is deleted one at a time. Each deletion must shorten the list, so
        ' the loop cannot run forever.
        While List.lbTitles.Items.Count > 0
            Dim before As Integer = List.lbTitles.Items.Count
            Dialogs(Sub() List.startDeleteSong())
            Assert.Less(List.lbTitles.Items.Count, before)
        End While
        AddSong("First Again Test", "G        D" & vbLf & "Starting over")
        ' The song saved into the emptied list must be its only entry.
        Assert.AreEqual({"First Again Test"}, List.lbTitles.Items.Cast(Of Object).Select(Function(o) List.lbTitles.GetItemText(o)).ToArray)
    End Sub

    <Test>
    Public Sub WebLinkAndPartAssignedInTheEditorAreSavedWithTheSong()
        ' The icon is inserted first, so the editor's assign dialog lists it.
        Dim icon As New LinkIcon With {.DefaultName = "Editor Link Test", .DefaultURL = "https://example.org/editor", .iconGUID = Guid.NewGuid.ToString, .ImageBytes = Png(), .canAssignIcon = True}
        Assert.IsTrue(icon.spLinkIconUpdated("insert"))
        ' The ID of the part named Flute Test, later compared with the PartID stored for the song.
        Dim flute As Integer = GlobalVar.dbConnections.getPartIDfromName("Flute Test")
        Dim page As String = Path.Combine(Path.GetTempPath(), "jobsC flute page.png")
        Using bmp As New Drawing.Bitmap(300, 400)
            bmp.Save(page, Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim song As Song = AddSong("Editor Link Test", "B        F#" & vbLf & "Harbour lights", Sub(ed)
            ShowPanel(ed, "nodeLinks")
            Assert.AreEqual({"assignLinkIcons"}, Dialogs(Sub() ed.pnlLinks.AddToList(), answer:=
                Sub(fo)
                    Dim dlg = CType(fo, assignLinkIcons)
                    Dim item As ListViewItem = dlg.lvIcons.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Editor Link Test")
                    item.Selected = True : item.Selected = False : item.Selected = True
                    dlg.tsbAssign.PerformClick()
                End Sub).ToArray)
            ShowPanel(ed, "nodeMusic")
            Dialogs(Sub() ed.pnlMusic.tsAddPart.PerformClick(), answer:=
                Sub(fo)
                    Dim dlg = CType(fo, NewPart)
                    dlg.lbParts.SelectedIndex = dlg.lbParts.FindStringExact("Flute Test")
                    dlg.btnOK.PerformClick()
                End Sub)
            ed.pnlMusic.tcaMenu.SelectedTab = ed.pnlMusic.tpImage
            ' A page image is imported after the part is chosen, with the file name typed into the
            ' file dialog.
            Dialogs(Sub() ed.pnlMusic.btnImportImage.PerformClick(), page)
        End Sub)
        Assert.AreEqual(1, Count("select count(*) from SongLinks where SongID = @SongID and LinkURL = 'https://example.org/editor'", song.SongID))
        ' Count reads the PartID column here, which must equal Flute Test's ID.
        Assert.AreEqual(flute, Count("select PartID from UserSongParts where SongID = @SongID", song.SongID))
    End Sub

    <Test>
    Public Sub NewAuthorAndTempoAreSavedWithTheSong()
        Dim song As Song = AddSong("Author Tempo Test", "G        D" & vbLf & "Wind across the water", Sub(ed)
            ShowPanel(ed, "nodeAuthors")
            ' Adding an author opens NewAuthor. Its link label's private handler, called through
            ' reflection, opens AddAuthor, where the new name is typed in.
            Dim seen = Dialogs(Sub() ed.pnlAuthors.AddToList(), answer:=
                Sub(fo)
                    If TypeOf fo Is NewAuthor Then
                        Dim dlg = CType(fo, NewAuthor)
                        GetType(NewAuthor).GetMethod("llAddAuthor_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dlg, {dlg.llAddAuthor, New LinkLabelLinkClickedEventArgs(dlg.llAddAuthor.Links(0))})
                        dlg.btnOK.PerformClick()
                    Else
                        Dim add = CType(fo, AddAuthor)
                        add.txtFname.Text = "Ada"
                        add.txtSname.Text = "Songwright"
                        add.OK_Button.PerformClick()
                    End If
                End Sub)
            Assert.AreEqual({"NewAuthor", "AddAuthor"}, seen.ToArray)
            ' The tempo is set on the details panel before the save, and read back below as 132.
            ed.pnlDetails.nTempo.Value = 132
        End Sub)
        Dim stored As New Song
        VistaDBConn.setThisSong(stored, song.SongID)
        Assert.AreEqual(132, stored.Tempo)
        Assert.AreEqual(1, stored.mySongAuthors.Count)
        StringAssert.Contains("Songwright", stored.mySongAuthors(0).AuthorName)
    End Sub

    <Test>
    Public Sub ChordSheetTransposedInTheEditorIsSavedInTheNewKey()
        ' Moving the key two places down the list lowers every chord two semitones: C to A#, G to
        ' F, Am to Gm and F to D#, as the stored sheet below shows.
        Dim song As Song = AddSong("Transposed Sheet Test", "C        G" & vbLf & "Lanterns in the harbour" & vbLf & "Am       F" & vbLf & "guide the boats",
            Sub(ed) ed.pnlChords.cbaChgKey.SelectedIndex += 2)
        Dim stored As New Song
        VistaDBConn.setThisSong(stored, song.SongID)
        ' The stored SongFile is RTF, so it is loaded into a RichTextBox and its non-empty lines
        ' are compared.
        Dim sheet As New RichTextBox With {.Rtf = stored.SongFile}
        Assert.AreEqual({"A#       F", "Lanterns in the harbour", "Gm       D#", "guide the boats"}, sheet.Lines.Where(Function(l) l <> "").ToArray)
    End Sub

    <Test>
    Public Sub LyricsAreTakenFromTheChordSheetWithoutItsChordLines()
        Dim song As Song = AddSong("Lyrics Panel Test", "D        A" & vbLf & "Stars above the meadow" & vbLf & "Bm       G" & vbLf & "shining on the hay",
            Sub(ed)
                ShowPanel(ed, "nodeLyrics")
                ' tsbChords fills the lyrics from the chord sheet, leaving out the chord lines.
                ed.pnlLyrics.tsbChords.PerformClick()
                Assert.AreEqual({"Stars above the meadow", "shining on the hay"}, ed.pnlLyrics.rtbLyrics.Lines.Where(Function(l) l <> "").ToArray)
                ed.pnlLyrics.Tag = "changed"
            End Sub)
        Dim stored As New Song
        VistaDBConn.setThisSong(stored, song.SongID)
        ' Split on both CR and LF, so either line ending is accepted.
        Assert.AreEqual({"Stars above the meadow", "shining on the hay"}, stored.Lyrics.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Test>
    Public Sub PreviewShowsTheChordSheetBeingEdited()
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeChords")
        ed.pnlChords.rtbSong.Text = "E        B" & vbLf & "Snow on the mountain"
        ' Button1 opens the EditorFullScreen preview of the sheet being edited.
        ed.Button1.PerformClick()
        Application.DoEvents()
        Dim preview As EditorFullScreen = Application.OpenForms.OfType(Of EditorFullScreen).Single()
        Assert.IsTrue(preview.Visible)
        preview.Close()
        ' gCancel is set only around this Close and cleared straight after it, so later tests
        ' start with it False.
        gCancel = True
        ed.Close()
        gCancel = False
    End Sub

    <Test>
    Public Sub PartsAreAddedAndChangedInTheMusicEditorThroughNewPart()
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeMusic")
        Dim music As EditMusic2 = ed.pnlMusic
        Dim pick = Function(name As String) Sub(fo As Form)
                                                 Dim dlg = CType(fo, NewPart)
                                                 dlg.lbParts.SelectedIndex = dlg.lbParts.FindStringExact(name)
                                                 dlg.btnOK.PerformClick()
                                             End Sub
        GlobalVar.dbConnections.getPartIDfromName("Violin Test")
        GlobalVar.dbConnections.getPartIDfromName("Cello Test")
        ' Adding a part opens only NewPart, and the part picked becomes the selected one.
        Assert.AreEqual({"NewPart"}, Dialogs(Sub() music.tsAddPart.PerformClick(), answer:=pick("Violin Test")).ToArray)
        Assert.AreEqual("Violin Test", music.lbParts.Text)
        Dialogs(Sub() music.tsChangePart.PerformClick(), answer:=pick("Cello Test"))
        ' Changing the part swaps Violin Test for Cello Test in place, with Default still first.
        Assert.AreEqual({"Default", "Cello Test"}, music.lbParts.Items.Cast(Of Object).Select(Function(o) music.lbParts.GetItemText(o)).ToArray)
        Assert.AreEqual("Cello Test", music.lblPart.Text)
        gCancel = True
        ed.Close()
        gCancel = False
    End Sub

    <Test>
    Public Sub APageMovedAfterOrBeforeAnotherLandsBesideIt()
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeMusic")
        Dim music As EditMusic2 = ed.pnlMusic
        music.tcaMenu.SelectedTab = music.tpImage
        For Each name In {"one", "two", "three"}
            Dim png As String = Path.Combine(Path.GetTempPath(), "move page " & name & ".png")
            Using bmp As New Drawing.Bitmap(30, 40)
                bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
            End Using
            ' The three images are imported in the order one, two, three.
            Dialogs(Sub() music.btnImportImage.PerformClick(), png)
        Next
        ' Gives the image names without their prefix and extension, in pImages order.
        Dim order = Function() Enumerable.Range(0, music.pImages.Count).Select(Function(i) music.pImages(i).thisImagePath.Replace("move page ", "").Replace(".png", "")).ToArray
        Assert.AreEqual({"one", "two", "three"}, order())
        music.ThumbnailEx1.SelectItem(0)
        music.tsbMovePage.PerformClick()
        ' With page one selected and cbAfter at index 1, the order becomes two, one, three.
        music.cbAfter.SelectedIndex = 1
        Assert.AreEqual({"two", "one", "three"}, order())
        music.ThumbnailEx1.SelectItem(2)
        ' Going through -1 first makes index 0 a real change even if 0 was already selected. Page
        ' one, now last in the list, is moved, giving two, three, one.
        music.cbBefore.SelectedIndex = -1
        music.cbBefore.SelectedIndex = 0
        Assert.AreEqual({"two", "three", "one"}, order())
        gCancel = True
        ed.Close()
        gCancel = False
    End Sub

    <Test>
    Public Sub BibleReferencePickedInTheEditorIsSavedWithTheSong()
        Dim song As Song = AddSong("Bible Reference Test", "A        E" & vbLf & "Beside still waters", Sub(ed)
            ShowPanel(ed, "nodeBiblerefs")
            Assert.AreEqual({"AddBible"}, Dialogs(Sub() ed.pnlBible.AddToList(), answer:=
                Sub(fo)
                    Dim dlg = CType(fo, AddBible)
                    ' Psalms chapter 23, verses 1-4, stored as the string "Psalms 23:1-4".
                    dlg.cbBook.SelectedIndex = dlg.cbBook.FindStringExact("Psalms")
                    dlg.nudChapter.Value = 23
                    dlg.txtVerses.Text = "1-4"
                    dlg.OK_Button.PerformClick()
                End Sub).ToArray)
        End Sub)
        Dim stored As New Song
        VistaDBConn.setThisSong(stored, song.SongID)
        Assert.AreEqual("Psalms 23:1-4", stored.mySongBiblerefs(0).BibleString)
    End Sub

    <Test>
    Public Sub PdfTextImportedIntoTheChordSheetKeepsItsLinesAndIsRePaged()
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeChords")
        Dim chords As EditChords = ed.pnlChords
        Dim pdf As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "ChordSheet.pdf")
        ' The menu opens the Open dialog for the PDF and then ImportChordsPDF2, which is accepted
        ' with OK.
        Assert.AreEqual({"Open", "ImportChordsPDF2"}, Dialogs(Sub() chords.tsmpdf.PerformClick(), answer:=
            Sub(fo)
                If TypeOf fo Is ImportChordsPDF2 Then
                    CType(fo, ImportChordsPDF2).OK_Button.PerformClick()
                Else
                    AllControls(fo).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = pdf
                    AllControls(fo).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                End If
            End Sub).ToArray)
        ' The trimmed non-empty lines of the sheet, read afresh on each call.
        Dim lines = Function() chords.rtbSong.Lines.Select(Function(l) Trim(l)).Where(Function(l) l <> "").ToArray
        Assert.AreEqual(6, lines().Length)
        Assert.AreEqual("Morning light upon the river", lines()(1))
        Dialogs(Sub() chords.btnAuto.PerformClick(), answer:=
            Sub(fo)
                Dim dlg = CType(fo, ChordLayout)
                dlg.nudPage.Value = 4
                dlg.btnDone.PerformClick()
            End Sub)
        ' With a page length of 4 the break falls after the fourth line. The fourth to sixth lines
        ' are the lyric, the marker, and the next chord line.
        Assert.AreEqual({"carry me along the shore", "<page break>", "G          D"}, lines().Skip(3).Take(3).ToArray)
        ' A lyric with no space in its first window is kept whole, and the lines after it stay, down to a last word of one
        ' letter. The small largest font
        ' lets the lines fit at it, so the width chosen stays as it is.
        Dim largest As Single = GlobalVar.CurrentUser.maxFsize
        ' The largest font is lowered to 6 for this layout and set back right after it.
        GlobalVar.CurrentUser.maxFsize = 6
        chords.rtbSong.Text = "G         D" & vbLf & "Hallelujahhallelujahhallelujah amen" & vbLf & "Lift your voices to the King, and so do I" & vbLf & "Last line"
        Dim width As Decimal
        Dialogs(Sub() chords.btnAuto.PerformClick(), answer:=
            Sub(fo)
                Dim dlg = CType(fo, ChordLayout)
                dlg.nudLine.Value = 20
                width = dlg.nudLine.Value
                dlg.btnDone.PerformClick()
            End Sub)
        GlobalVar.CurrentUser.maxFsize = largest
        Assert.AreEqual(20, width)
        ' At width 20 "Lift your voices to the King, and so do I" wraps to "Lift your voices to"
        ' (19), "the King, and so do" (19) and "I". The Hallelujah line has no space in its first
        ' 20 characters, so it stays whole.
        Assert.AreEqual({"G         D", "Hallelujahhallelujahhallelujah amen", "Lift your voices to", "the King, and so do", "I", "Last line"}, lines().Where(Function(l) l <> "<page break>"))
        ' A page break in the sheet stays where it is when the layout is taken as offered.
        chords.rtbSong.Text = "G       D" & vbLf & "Amazing grace" & vbLf & "<page break>" & vbLf & "C       G" & vbLf & "how sweet the sound"
        Dialogs(Sub() chords.btnAuto.PerformClick(), answer:=Sub(fo) CType(fo, ChordLayout).btnDone.PerformClick())
        Assert.AreEqual({"G       D", "Amazing grace", "<page break>", "C       G", "how sweet the sound"}, lines())
        ' A blank first line stays, and each chord line takes the chord colour, also below a lyric wider than the box.
        chords.rtbSong.Text = vbLf & "G" & Space(40) & "D" & vbLf & String.Join(" ", Enumerable.Repeat("amazing grace how sweet", 5)) & vbLf & "C       G" & vbLf & "short line"
        Dialogs(Sub() chords.btnAuto.PerformClick(), answer:=Sub(fo) CType(fo, ChordLayout).btnDone.PerformClick())
        ' The blank first line is still there after the layout.
        Assert.AreEqual("", chords.rtbSong.Lines(0))
        For Each chord In {"G", "C"}
            ' The first G and the first upper-case C both sit on chord lines, and each must carry
            ' the user's chord colour.
            chords.rtbSong.Select(chords.rtbSong.Text.IndexOf(chord), 1)
            Assert.AreEqual(GlobalVar.CurrentUser.userRTFColour.ChordCol.ToArgb, chords.rtbSong.SelectionColor.ToArgb, chord)
        Next
        gCancel = True
        ed.Close()
        gCancel = False
    End Sub

    <Test>
    Public Sub SplitBreaksAChordLineAndItsLyricAtTheCaretAndKeepsTheLinesAfterThem()
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeChords")
        Dim sheet As RichTextBox = ed.pnlChords.rtbSong
        sheet.Text = "G       D" & vbLf & "Amazing grace" & vbLf & "C       G" & vbLf & "how sweet the sound"
        ' With the caret at 5, the chord line parts into "G" and "   D", and the lyric into
        ' "Amazing" and "   grace". The next pair is left as it was.
        sheet.SelectionStart = 5
        ed.pnlChords.btnSplit.PerformClick()
        Assert.AreEqual({"G", "Amazing", "   D", "   grace", "C       G", "how sweet the sound"}, sheet.Lines)
        gCancel = True
        ed.Close()
        gCancel = False
    End Sub

    <Test>
    Public Sub FindSelectsEachMatchInTheChordSheet()
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeChords")
        Dim sheet As RichTextBox = ed.pnlChords.rtbSong
        sheet.Text = "C        G" & vbLf & "River deep" & vbLf & "F        C" & vbLf & "river wide"
        ed.pnlChords.tsbFind.PerformClick()
        Dim find As frmReplace = Application.OpenForms.OfType(Of frmReplace).Last()
        find.txtSearchTerm.Text = "river"
        find.btnFind.PerformClick()
        ' The first match is "River" at 11, just after the 10-character chord line and its line
        ' feed, so this search ignores case.
        Assert.AreEqual({11, 5}, {sheet.SelectionStart, sheet.SelectionLength})
        find.btnFindNext.PerformClick()
        Assert.AreEqual({sheet.Text.IndexOf("river wide"), 5}, {sheet.SelectionStart, sheet.SelectionLength})
        find.Close()
        gCancel = True
        ed.Close()
        gCancel = False
    End Sub

    <Test>
    Public Sub ChordProFileKeepsTheLyricAfterTheLastChordOfALine()
        Dim file As String = Path.Combine(Path.GetTempPath(), "jobsC alleluia.pro")
        IO.File.WriteAllText(file, "{title: Alleluia}" & vbLf & "[C]Al-le-lu-[G]i-[C]a" & vbLf & "[F]Sing it a-[C]gain")
        ' The title line is dropped, and each chord sits over the syllable after it. In
        ' "[C]Al-le-lu-[G]i-[C]a" the chords land at 0, 9 and 11, over "A", "i" and "a".
        Assert.AreEqual({"C        G C", "Al-le-lu-i-a", "F         C", "Sing it a-gain"}, GlobalVar.ConvertFromChordPro(file).Split({Environment.NewLine}, StringSplitOptions.None))
    End Sub

    <Test>
    Public Sub ChordProTextTakenIntoTheChordSheetBecomesChordsOverLyrics()
        Using rtb As New RichTextBoxPrintCtrl With {.Text = "[G]Amazing [D]grace" & vbLf & "how sweet the sound"}
            ' Starting at index 0, inline chords become a chord line above their lyric, and a line
            ' without brackets stays as it is.
            GlobalVar.checkchordprortf(rtb, 0)
            Assert.AreEqual({"G       D", "Amazing grace", "how sweet the sound"}, rtb.Lines)
        End Using
    End Sub

    <Test>
    Public Sub EditorStaysOpenWhenTheSaveAskedForOnClosingFails()
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeChords")
        ' The sheet has no title, so the save offered on closing, answered Yes, fails and the
        ' editor must stay open.
        ed.pnlChords.rtbSong.Text = "C        G" & vbLf & "A song with no title yet"
        Dialogs(Sub() ed.Close())
        Assert.IsFalse(ed.IsDisposed)
        gCancel = True
        ed.Close()
        gCancel = False
    End Sub

    <Test>
    Public Sub BibleReferenceRemovedInTheEditorIsClearedFromTheSong()
        Dim song As Song = AddSong("Bible Removed Test", "D        G" & vbLf & "Green pastures", Sub(ed)
            ShowPanel(ed, "nodeBiblerefs")
            ' The Tag of AddBible's default instance is cleared before and after, so it does not
            ' carry over from another test.
            JalriLin.My.MyProject.Forms.AddBible.Tag = Nothing
            Dialogs(Sub() ed.pnlBible.AddToList(), answer:=
                Sub(fo)
                    Dim dlg = CType(fo, AddBible)
                    dlg.cbBook.SelectedIndex = dlg.cbBook.FindStringExact("Psalms")
                    dlg.nudChapter.Value = 23
                    dlg.OK_Button.PerformClick()
                End Sub)
            JalriLin.My.MyProject.Forms.AddBible.Tag = Nothing
        End Sub)
        SelectInList("Bible Removed Test").EditSong()
        Dim edit As SongEditor = Editor()
        ShowPanel(edit, "nodeBiblerefs")
        CType(edit.pnlBible.Controls.Find("lbItems", True)(0), ListBox).SelectedIndex = 0
        edit.pnlBible.RemoveFromList()
        Assert.IsEmpty(Dialogs(Sub() edit.btnSave.PerformClick()))
        ' Once the only reference is removed and the song saved, the Bibleref column must be null
        ' or empty.
        Assert.AreEqual(1, Count("select count(*) from Songs where SongID = @SongID and coalesce(Bibleref, '') = ''", song.SongID))
    End Sub

    <Test>
    Public Sub WebLinkAddedAfterTheOnlyOneWasRemovedIsRemovedOnlyWhenSelected()
        Dim icon As New LinkIcon With {.DefaultName = "Second Link Test", .DefaultURL = "https://example.org/second", .iconGUID = Guid.NewGuid.ToString, .ImageBytes = Png(), .canAssignIcon = True}
        Assert.IsTrue(icon.spLinkIconUpdated("insert"))
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeLinks")
        Dim assign As Action(Of Form) = Sub(fo)
                                            Dim dlg = CType(fo, assignLinkIcons)
                                            Dim item As ListViewItem = dlg.lvIcons.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Second Link Test")
                                            item.Selected = True : item.Selected = False : item.Selected = True
                                            dlg.tsbAssign.PerformClick()
                                        End Sub
        ' add clears the assign dialog's Tag around each use, in the same way as AddBible above.
        Dim add As Action = Sub()
                                JalriLin.My.MyProject.Forms.assignLinkIcons.Tag = Nothing
                                Dialogs(Sub() ed.pnlLinks.AddToList(), answer:=assign)
                                JalriLin.My.MyProject.Forms.assignLinkIcons.Tag = Nothing
                            End Sub
        Dim links As ListView = CType(ed.pnlLinks.Controls.Find("lvIcons", True)(0), ListView)
        add()
        links.Items(0).Selected = True
        ' Removing with the item selected raises no dialog. After a second add, removing raises
        ' one dialog, answered Yes, and the list still holds one item.
        Assert.IsEmpty(Dialogs(Sub() ed.pnlLinks.RemoveFromList()))
        add()
        Assert.AreEqual(1, Dialogs(Sub() ed.pnlLinks.RemoveFromList()).Count)
        Assert.AreEqual(1, links.Items.Count)
        gCancel = True
        ed.Close()
        gCancel = False
    End Sub

    <Test>
    Public Sub NotesWithAQuoteAtTheirLimitAreSavedWithTheSong()
        Dim song As Song = AddSong("Long Notes Test", "E        A" & vbLf & "Morning has come")
        SelectInList("Long Notes Test").EditSong()
        Dim ed As SongEditor = Editor()
        ShowPanel(ed, "nodeDetails")
        ' 499 n's followed by "'s" make 501 characters. The check expects the first 500 stored,
        ' ending in the quote, which the SQL literal writes doubled.
        ed.pnlDetails.rtbNotes.Text = New String("n"c, 499) & "'s"
        Assert.IsEmpty(Dialogs(Sub() ed.btnSave.PerformClick()))
        Assert.AreEqual(1, Count("select count(*) from Songs where SongID = @SongID and Notes = '" & New String("n"c, 499) & "'''", song.SongID))
    End Sub

    <Test>
    Public Sub ChordInsertedBeforeASpaceGetsNoExtraSpace()
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeChords")
        Dim sheet As RichTextBox = ed.pnlChords.rtbSong
        sheet.Text = "C        G" & vbLf & "Over the hill"
        sheet.SelectionStart = 4
        ed.pnlChords.InsertChord("Am")
        ' Am goes in at 4, and G moves right by its two letters, from 9 to 11, with no space
        ' added.
        Assert.AreEqual("C   Am     G", sheet.Lines(0))
    End Sub

    <Test>
    Public Sub ReplaceSelectsAMatchRightAfterTheReplacedText()
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeChords")
        Dim sheet As RichTextBox = ed.pnlChords.rtbSong
        sheet.Text = "lala land"
        ed.pnlChords.tsbFind.PerformClick()
        Dim find As frmReplace = Application.OpenForms.OfType(Of frmReplace).Last()
        find.txtSearchTerm.Text = "la"
        find.txtReplacementText.Text = "do"
        find.btnFind.PerformClick()
        find.btnReplace.PerformClick()
        Assert.AreEqual("dola land", sheet.Text)
        ' "la" at 0 becomes "do", and the next "la", now at 2, right after the replaced text, is
        ' selected as start 2, length 2.
        Assert.AreEqual({2, 2}, {sheet.SelectionStart, sheet.SelectionLength})
        find.Close()
        gCancel = True
        ed.Close()
        gCancel = False
    End Sub

    <Test>
    Public Sub IconAddedInManageLinkIconsIsStoredWholeAndItsPictureCanBeChanged()
        Dim pngs As New Queue(Of String)
        ' Two plain PNGs, green then red. The queue hands them to the two Open dialogs in that
        ' order.
        For Each c In {Drawing.Color.SeaGreen, Drawing.Color.Red}
            Dim png As String = Path.Combine(Path.GetTempPath(), "jobsC icon " & c.Name & ".png")
            Using bmp As New Drawing.Bitmap(64, 64), g = Drawing.Graphics.FromImage(bmp)
                g.Clear(c)
                bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
            End Using
            pngs.Enqueue(png)
        Next
        Dim shown As Drawing.Color, editable As Boolean
        Dim answer As Action(Of Form) =
            Sub(fo)
                If TypeOf fo Is ManageLinkIcons Then
                    Dim dlg = CType(fo, ManageLinkIcons)
                    dlg.tsbNew.PerformClick()
                    dlg.tbName.Text = "Changed Icon Test"
                    dlg.tbURL.Text = "https://example.org/changed"
                    dlg.tsbSave.PerformClick()
                    Dim item As ListViewItem = dlg.lvIcons.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Changed Icon Test")
                    item.Selected = False : item.Selected = True
                    ' editable records whether Edit is enabled for the new icon. Browsing then
                    ' loads the red picture, which is saved, so the pixel read at (16,16) must be
                    ' red.
                    editable = dlg.tsbEdit.Enabled
                    dlg.tsbEdit.PerformClick()
                    dlg.btnBrowse.PerformClick()
                    dlg.tsbSave.PerformClick()
                    shown = CType(dlg.pbIcon.Image, Drawing.Bitmap).GetPixel(16, 16)
                    dlg.Close()
                ElseIf fo.Text = "Open" Then
                    AllControls(fo).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = pngs.Dequeue()
                    AllControls(fo).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                Else
                    fo.Close()
                End If
            End Sub
        Assert.AreEqual({"ManageLinkIcons", "Open", "Open"}, Dialogs(Sub() Main.tsmManageLinkIcons.PerformClick(), answer:=answer).ToArray)
        Assert.IsTrue(editable)
        Assert.AreEqual(Drawing.Color.Red.ToArgb, shown.ToArgb)
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            ' The stored icon bytes are read back, and their last eight must match the fixed
            ' sequence below, which shows the picture was stored to its end.
            Dim stored = CType(New VistaDBCommand("select LinkIcon from LinkIcons where DefaultName = 'Changed Icon Test'", con).ExecuteScalar(), Byte())
            Assert.AreEqual({&H49, &H45, &H4E, &H44, &HAE, &H42, &H60, &H82}, stored.Skip(stored.Length - 8).ToArray)
        End Using
    End Sub

    <Test>
    Public Sub AuthorPickedFromTheListAfterTheBoxIsClearedIsShownInTheBox()
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            For Each name As String In {"Listpick", "Pickwell"}
                ' Two authors are added through the AddAuthor stored procedure. The @Identity
                ' output parameter is declared for each call although it is not read.
                Dim cmd As New VistaDBCommand("AddAuthor", con) With {.CommandType = CommandType.StoredProcedure}
                cmd.Parameters.AddWithValue("@Surname", name)
                cmd.Parameters.AddWithValue("@Forename", "Test")
                cmd.Parameters.Add("@Identity", VistaDB.VistaDBType.Int).Direction = ParameterDirection.Output
                cmd.ExecuteNonQuery()
            Next
        End Using
        Using dlg As New NewAuthor
            dlg.Show()
            Application.DoEvents()
            ' Typing a letter and then clearing the box comes before the last author in the list
            ' is picked, which must put that name in the box.
            dlg.tbAuthor.Text = "L"
            dlg.tbAuthor.Text = ""
            dlg.lbAuthors.SelectedIndex = dlg.lbAuthors.Items.Count - 1
            Assert.AreEqual(dlg.lbAuthors.Text, dlg.tbAuthor.Text)
        End Using
    End Sub

    <Test>
    Public Sub PartsImportedFromTextWithBlankLinesAddNoNamelessPart()
        Using dlg As New ImportPack
            dlg.Show()
            ' The blank line between the names and the one after them must not add a part with an
            ' empty name.
            dlg.rtbParts.Text = "Oboe Test" & vbLf & vbLf & "Harp Test" & vbLf
            dlg.btnOK.PerformClick()
        End Using
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Assert.AreEqual(2, CInt(New VistaDBCommand("select count(*) from PartsTable where PartName in ('Oboe Test', 'Harp Test')", con).ExecuteScalar()))
            Assert.AreEqual(0, CInt(New VistaDBCommand("select count(*) from PartsTable where PartName = ''", con).ExecuteScalar()))
        End Using
    End Sub

    <Test>
    Public Sub ReplaceAllChangesOnlyTheTextAndHeedsMatchCase()
        Dim ed As SongEditor = NewSongEditor()
        ShowPanel(ed, "nodeChords")
        Dim sheet As RichTextBox = ed.pnlChords.rtbSong
        sheet.Text = "River deep" & vbLf & "F        C" & vbLf & "river wide"
        ed.pnlChords.tsbFind.PerformClick()
        Dim find As frmReplace = Application.OpenForms.OfType(Of frmReplace).Last()
        ' With match case off, both River and river are replaced. Then "f" finds only the chord
        ' line's F, giving "ph        C".
        find.chkMatchCase.Checked = False
        find.txtSearchTerm.Text = "river"
        find.txtReplacementText.Text = "stream"
        find.btnReplaceAll.PerformClick()
        Assert.AreEqual("stream deep" & vbLf & "F        C" & vbLf & "stream wide", sheet.Text)
        find.txtSearchTerm.Text = "f"
        find.txtReplacementText.Text = "ph"
        find.btnReplaceAll.PerformClick()
        Assert.AreEqual("stream deep" & vbLf & "ph        C" & vbLf & "stream wide", sheet.Text)
        find.Close()
        gCancel = True
        ed.Close()
        gCancel = False
    End Sub
End Class
