' Jobs 17-27: adding, editing, duplicating and deleting songs in the song editor (SongEditor and its panels),
' libraries and web links; and the database template the start-up steps copy (issues 3 and 4).
Imports System.Windows.Forms
Imports VistaDB.Provider

<TestFixture>
Public Class SongEditorJobsTests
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

    ''' <summary>Runs act while a timer answers each modal dialog that opens: Yes where offered, else it closes.</summary>
    Private Shared Function Dialogs(act As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each fo As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If fo.Modal AndAlso fo.Visible Then
                                       seen.Add(If(fo.Name = "", fo.Text, fo.Name))
                                       Dim yes = fo.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                                       If yes IsNot Nothing Then yes.PerformClick() Else fo.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
            Application.DoEvents()
        Finally
            t.Stop()
        End Try
        Return seen
    End Function

    Private Shared Function Editor() As SongEditor
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of SongEditor).Last()
    End Function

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
        Return CType(ed.pnlTitles.Controls.Find("lbItems", True)(0), ListBox)
    End Function

    ''' <summary>File ▸ New song in the main window, a chord sheet and a title typed in, then Save.</summary>
    Private Shared Function AddSong(title As String, chords As String) As Song
        GlobalVar.CurrentUser.setpref = True
        GlobalVar.CurrentUser.ShowStartMenu = False
        If Not Main.Visible Then Main.Show()
        Main.NewToolStripMenuItem.PerformClick()
        Dim ed As SongEditor = Editor()
        Dim song As Song = ed.maintSong
        ShowPanel(ed, "nodeChords")
        ed.pnlChords.rtbSong.Text = chords
        ShowPanel(ed, "nodeTitles")
        TitleList(ed).Items.Add(title)
        ed.pnlTitles.Tag = "changed"
        Assert.IsEmpty(Dialogs(Sub() ed.btnSave.PerformClick()))
        Return song
    End Function

    ''' <summary>The song list showing all songs, with the song of this title selected.</summary>
    Private Shared Function SelectInList(title As String) As SelectSong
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

    Private Shared Function Png() As Byte()
        Using bmp As New Drawing.Bitmap(16, 16), ms As New MemoryStream
            bmp.Save(ms, Drawing.Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    <Test>
    Public Sub TemplateIsAcceptedAndItsProceduresRun()
        Assert.IsFalse(GlobalVar.gDBnotfound)
        Assert.IsTrue(GlobalVar.dbConnections.CreateColumns(GlobalVar.CurrentUser.userGUID))
        Assert.Greater(GlobalVar.CurrentUser.userID, 0)
        Dim icon As New LinkIcon With {.DefaultName = "Template check", .DefaultURL = "https://example.org/", .iconGUID = Guid.NewGuid.ToString, .gj = Png()}
        Assert.IsTrue(icon.spLinkIconUpdated("insert"))
        Assert.Greater(icon.iconID, 0)
    End Sub

    <Test>
    Public Sub NewSongIsSavedReadBackEditedAndDeleted()
        Dim added As Song = AddSong("Dawn Chorus Test", "C        G" & vbLf & "Dawn is breaking" & vbLf & "Am       F" & vbLf & "over the hills")
        Assert.Greater(added.SongID, 0)
        Dim stored As New Song
        VistaDBConn.setThisSong(stored, added.SongID)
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
        Assert.AreEqual({"Confirm delete", "Song deleted"}, Dialogs(Sub() List.startDeleteSong()).ToArray)
        Assert.AreEqual(0, Count("select count(*) from Songs where SongID = @SongID", added.SongID))
        Assert.AreEqual(0, Count("select count(*) from SongTitles where SongID = @SongID", added.SongID))
    End Sub
End Class
