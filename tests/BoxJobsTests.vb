' The cloud Box (PMboxIntegration) against the Box service stand-in, which keeps its data in a scratch folder.
Imports System.Windows.Forms
Imports VistaDB.Provider
''' <summary>
''' Each test points JALRILIN_SERVERS at a folder of its own. The tear-down clears that variable and
''' puts the shared account type back, so a test that changes either leaves nothing behind for the
''' next.
''' </summary>
<TestFixture>
Public Class BoxJobsTests
    Private serverDir As String

    <SetUp>
    Public Sub UseScratchServer()
        ' A new GUID in "N" form (32 hex digits, no dashes) makes the folder name differ for every
        ' test and every run, so no two tests share one.
        serverDir = Path.Combine(Path.GetTempPath(), "jalrilin-box-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("JALRILIN_SERVERS", serverDir)
    End Sub

    <TearDown>
    Public Sub Reset()
        Environment.SetEnvironmentVariable("JALRILIN_SERVERS", Nothing)
        ' AccountType is Shared, so the "Lifetime" set by the round-trip test would otherwise
        ' carry into every later test; "Registered" is the value it goes back to.
        PM5WebService.PM5userSoapClient.AccountType = "Registered"
    End Sub

    ''' <summary>
    ''' Fills every field of the registration form with values that pass: both password boxes match,
    ''' both email boxes match, and the agreement box is ticked. A test can then break one field and
    ''' see only that rule fail.
    ''' </summary>
    Private Shared Function NewUser(name As String) As Register
        Dim r As New Register
        r.tbUsername.Text = name : r.tbPassword1.Text = "secret12" : r.tbPassword2.Text = "secret12"
        r.tbDisplayName.Text = "Box Tester" : r.tbForename.Text = "Box" : r.tbSurname.Text = "Tester"
        r.tbemail1.Text = "box@example.org" : r.tbemail2.Text = "box@example.org" : r.chkAgree.Checked = True
        Return r
    End Function

    ''' <summary>
    ''' Writes two blank 40x60 PNG pages into picFolder and adds a song with UseImage set. Its two
    ''' SongImages rows name those files by file name only, at Posn 1 and 2, and the new SongID is
    ''' returned.
    ''' </summary>
    Private Shared Function AddSongWithPages(title As String) As Integer
        For i As Integer = 1 To 2
            Using b As New Drawing.Bitmap(40, 60)
                ' Backslashes in picFolder become forward slashes, so the combined path also works
                ' where / is the only separator.
                b.Save(Path.Combine(picFolder.Replace("\", "/"), "boxtest_p" & i & ".png"), Drawing.Imaging.ImageFormat.Png)
            End Using
        Next
        Using cn As New VistaDBConnection(dbConnections.curConString)
            cn.Open()
            Dim cmd As New VistaDBCommand("INSERT INTO Songs (DefaultTitle, Author, songGUID, UseImage, MaintDate) VALUES (@t, 'Box Tester', @g, 1, @d)", cn)
            cmd.Parameters.AddWithValue("@t", title)
            cmd.Parameters.AddWithValue("@g", Guid.NewGuid().ToString())
            cmd.Parameters.AddWithValue("@d", DateTime.Now.AddMinutes(-1))
            cmd.ExecuteNonQuery()
            ' MAX(SongID) is taken as the id of the row just inserted, which holds while nothing
            ' else writes to Songs in between.
            Dim id As Integer = CInt(New VistaDBCommand("SELECT MAX(SongID) FROM Songs", cn).ExecuteScalar())
            For i As Integer = 1 To 2
                cmd = New VistaDBCommand("INSERT INTO SongImages (SongID, ImgPath, Posn, PartID) VALUES (@id, @p, @n, 0)", cn)
                cmd.Parameters.AddWithValue("@id", id)
                cmd.Parameters.AddWithValue("@p", "boxtest_p" & i & ".png")
                cmd.Parameters.AddWithValue("@n", i)
                cmd.ExecuteNonQuery()
            Next
            Return id
        End Using
    End Function

    ''' <summary>
    ''' Returns the image file names of the song with that title in page order (Posn), so a download
    ''' can be checked to keep p1 before p2.
    ''' </summary>
    Private Shared Function Pages(title As String) As String()
        Using cn As New VistaDBConnection(dbConnections.curConString)
            cn.Open()
            Dim cmd As New VistaDBCommand("SELECT i.ImgPath FROM Songs s JOIN SongImages i ON i.SongID = s.SongID WHERE s.DefaultTitle = @t ORDER BY i.Posn", cn)
            cmd.Parameters.AddWithValue("@t", title)
            Dim l As New List(Of String)
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    l.Add(rd.GetString(0))
                End While
            End Using
            Return l.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Removes the song's rows from both tables and deletes its two page files, so a later download
    ''' has to add the song and its pages back rather than find them already there.
    ''' </summary>
    Private Shared Sub ForgetSong(id As Integer)
        Using cn As New VistaDBConnection(dbConnections.curConString)
            cn.Open()
            For Each t As String In {"Songs", "SongImages"}
                Dim cmd As New VistaDBCommand("DELETE FROM " & t & " WHERE SongID = @id", cn)
                cmd.Parameters.AddWithValue("@id", id)
                cmd.ExecuteNonQuery()
            Next
        End Using
        For i As Integer = 1 To 2
            File.Delete(Path.Combine(picFolder.Replace("\", "/"), "boxtest_p" & i & ".png"))
        Next
    End Sub

    ''' <summary>
    ''' Selects every row whose DefaultTitle equals title and deselects all others; if two rows
    ''' share the title, both stay selected.
    ''' </summary>
    Private Shared Sub SelectTitle(g As DataGridView, title As String)
        g.ClearSelection()
        For Each r As DataGridViewRow In g.Rows
            r.Selected = CStr(r.Cells("DefaultTitle").Value) = title
        Next
    End Sub

    ''' <summary>
    ''' Callback for DialogAnswerer: when the form shown is the login form it clicks OK, and the
    ''' return value says whether it did.
    ''' </summary>
    Private Shared Function LogIn(f As Form) As Boolean
        Dim lf As LoginForm1 = TryCast(f, LoginForm1)
        If lf IsNot Nothing Then lf.OK.PerformClick()
        Return lf IsNot Nothing
    End Function

    <Test>
    Public Sub NewUserRegistersUploadsListsDownloadsAndDeletesASong()
        Const title As String = "Box Round Trip Song"
        ' Environment.TickCount makes the user name differ between runs, so registration does not
        ' meet a name taken earlier.
        Dim user As String = "boxuser" & Environment.TickCount
        Using r As Register = NewUser(user)
            Assert.AreEqual("Success", r.RegisterUser())
        End Using
        Dim id As Integer = AddSongWithPages(title)
        ' Set before the Box form opens, so the form sees a Lifetime account from the start; Reset
        ' puts it back.
        PM5WebService.PM5userSoapClient.AccountType = "Lifetime"
        Using answers As New DialogAnswerer(AddressOf LogIn), box As New PMboxIntegration
            box.Show()
            ' The display name from NewUser appearing in lblUsername, together with an enabled
            ' upload button, shows that the login has finished.
            Assert.IsTrue(DialogAnswerer.WaitFor(Function() box.lblUsername.Text = "Box Tester" AndAlso box.btnUpload.Enabled))
            SelectTitle(box.dgvLocal, title)
            box.btnUpload.PerformClick()
            ' If the message never comes, every dialog text seen is joined with | and used as the
            ' failure message.
            Assert.IsTrue(DialogAnswerer.WaitFor(Function() answers.Seen.Any(Function(s) s.Contains("Song uploaded: " & title))), String.Join("|", answers.Seen))
            Assert.IsTrue(DialogAnswerer.WaitFor(Function() box.dgvPMBox.Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells("DefaultTitle").Value) = title)))

            ' With the local copy gone and the local grid refilled, the download below must add
            ' the song again, which the "Song added" message confirms.
            ForgetSong(id)
            box.fillLocal()
            SelectTitle(box.dgvPMBox, title)
            box.btnDownload.PerformClick()
            Assert.IsTrue(DialogAnswerer.WaitFor(Function() answers.Seen.Any(Function(s) s.Contains("Song added: " & title))), String.Join("|", answers.Seen))
            ' Pages come back in their upload order, p1 then p2, and the second page file is
            ' written to picFolder again.
            CollectionAssert.AreEqual({"boxtest_p1.png", "boxtest_p2.png"}, Pages(title))
            Assert.IsTrue(File.Exists(Path.Combine(picFolder.Replace("\", "/"), "boxtest_p2.png")))

            ' Waits for the background worker to finish before the tab switch and the delete; the
            ' result of this wait is not asserted.
            DialogAnswerer.WaitFor(Function() Not box.BackgroundWorker1.IsBusy)
            box.tcBox.SelectedIndex = 0
            SelectTitle(box.dgvPMBox, title)
            box.btnDeleteRow.PerformClick()
            Assert.IsTrue(DialogAnswerer.WaitFor(Function() answers.Seen.Any(Function(s) s.Contains("Song deleted - " & title))), String.Join("|", answers.Seen))
            ' The deleted song was the only one in the Box, so its grid ends empty.
            Assert.IsTrue(DialogAnswerer.WaitFor(Function() box.dgvPMBox.RowCount = 0))
            box.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Only the first password box keeps a trailing space, so the two differ; the form must compare
    ''' them without trimming.
    ''' </summary>
    <Test>
    Public Sub PasswordConfirmedWithoutItsTrailingSpaceIsRefused()
        Using r As Register = NewUser("boxspace" & Environment.TickCount), answers As New DialogAnswerer
            r.tbPassword1.Text = "secret12 "
            Assert.IsFalse(r.isValid())
            Assert.AreEqual("Passwords do not match!", r.ErrorMessage())
        End Using
    End Sub
End Class
