' Downloading a chord chart (WRlogin, WRSongs) from the local chart server stand-in, started here on 127.0.0.1.
Imports System.Windows.Forms
Imports VistaDB.Provider
<TestFixture>
Public Class ChartJobsTests
    ''' <summary>
    ''' The chart server process that StartServer launches; StopServer kills it if it is still
    ''' running.
    ''' </summary>
    Private server As Process

    <TearDown>
    Public Sub StopServer()
        If server IsNot Nothing AndAlso Not server.HasExited Then server.Kill()
        ' Puts the chart address setting back to its default, since the tests point it at a local
        ' port that is gone once the server is killed.
        JalriLin.My.MySettings.Default.Item("ChartApiUrl") = "https://www.worshipready.com/index.php?option=com_api&format=raw"
    End Sub

    ''' <summary>
    ''' Picks a free loopback port and starts ChartServer.exe under mono with that port and the data
    ''' folder. It then waits until the server answers and returns the API address on that port.
    ''' </summary>
    Private Function StartServer(folder As String) As String
        ' Binding to port 0 lets the system choose a free port, which is read back from
        ' LocalEndpoint. The listener is stopped at once so the server can take the port.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim exe As String = Path.Combine(Path.GetDirectoryName(GetType(ChartJobsTests).Assembly.Location), "ChartServer.exe")
        ' The exe path and the folder are wrapped in quotes so that paths containing spaces stay
        ' single arguments.
        server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & port & " """ & folder & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim url As String = "http://127.0.0.1:" & port & "/"
        Assert.IsTrue(DialogAnswerer.WaitFor(Function()
                                                 Try
                                                     Using c As New Net.WebClient
                                                         ' Any HTTP answer means the server is up, even an
                                                         ' error status for this unknown path; that is the
                                                         ' WebException with a Response. A refused connection
                                                         ' falls to the bare Catch and polling goes on, up to
                                                         ' the limit of 20 passed to WaitFor.
                                                         c.DownloadString(url & "chart/none")
                                                     End Using
                                                 Catch ex As Net.WebException When ex.Response IsNot Nothing
                                                     Return True
                                                 Catch
                                                 End Try
                                                 Return False
                                             End Function, 20), "chart server did not start")
        ' Uses the same query as the default setting, so the program builds its requests on this
        ' address the same way it does on the default one.
        Return url & "index.php?option=com_api&format=raw"
    End Function

    <Test>
    Public Sub AChartListedByTheServerDownloadsIntoANewSong()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "jalrilin-charts-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "charts"))
        ' One tab-separated account line that the server checks the login against: user name,
        ' password, display name, email and two further fields.
        File.WriteAllText(Path.Combine(folder, "accounts.txt"), "chartfan" & vbTab & "pw12345" & vbTab & "Chart Fan" & vbTab & "fan@example.org" & vbTab & "3" & vbTab & "0" & vbLf)
        ' The listing gives the key Am; the chart's own key line, Cm, is the one the song takes.
        File.WriteAllText(Path.Combine(folder, "charts", "harbour7.txt"), "{title: Harbour Lights}" & vbLf & "{artist: Quay Band}" & vbLf & "{key: Am}" & vbLf &
                          "Key: [Cm]" & vbLf & "{composer: Rhea Tide}" & vbLf & "{tempo: 88}" & vbLf & vbLf & "[Cm]Lights on the harbour, [Ab]boats on the water, all of us sing [Eb]a song of home" & vbLf)
        ' Listed with no key, this chart names its key only in its own key line.
        File.WriteAllText(Path.Combine(folder, "charts", "psalm150.txt"), "{title: Gloria}" & vbLf & "Key: [G]" & vbLf & vbLf & "Glori[G]a, in ex[D]celsis De[G]o" & vbLf)
        ' This chart is listed like the others and is made unreadable only after its row is
        ' selected.
        File.WriteAllText(Path.Combine(folder, "charts", "zlost.txt"), "{title: Lost Chart}" & vbLf & "{key: G}" & vbLf & vbLf & "[G]Gone" & vbLf)
        ' The setting is changed before the login form is shown, so every request in this test
        ' goes to the local server.
        JalriLin.My.MySettings.Default.Item("ChartApiUrl") = StartServer(folder)
        Using answers As New DialogAnswerer
            Dim login As WRlogin = JalriLin.My.MyProject.Forms.WRlogin
            login.Show()
            login.tbUsername.Text = "chartfan" : login.tbPassword.Text = "pw12345"
            login.btnLogin.PerformClick()
            Dim songs As WRSongs = Nothing
            Assert.IsTrue(DialogAnswerer.WaitFor(Function()
                                                     songs = Application.OpenForms.OfType(Of WRSongs).FirstOrDefault()
                                                     Return songs IsNot Nothing AndAlso songs.sfdgtitles.RowCount > 0
                                                 End Function), login.lblMessage.Text)
            Try
                ' Row 0 is Harbour Lights, as the later notice confirms; selecting it loads its
                ' details and enables Download.
                songs.sfdgtitles.Rows(0).Selected = True
                Assert.IsTrue(DialogAnswerer.WaitFor(Function() songs.btnDownload.Enabled))
                ' The composer comes from the chart's {composer:} line and is shown before
                ' anything is downloaded.
                StringAssert.Contains("Composer(s): Rhea Tide", songs.rtbSongDtls.Text)
                songs.btnDownload.PerformClick()
                Assert.IsTrue(DialogAnswerer.WaitFor(Function() songs.lblNotice.Text <> ""))
                Assert.AreEqual("Song Harbour Lights has been downloaded to All Songs.", songs.lblNotice.Text)
                ' A chart listed with no key is downloaded with the key of its key line, and its last letter.
                songs.sfdgtitles.Rows(1).Selected = True
                Assert.IsTrue(DialogAnswerer.WaitFor(Function() songs.btnDownload.Enabled))
                songs.btnDownload.PerformClick()
                Assert.IsTrue(DialogAnswerer.WaitFor(Function() songs.lblNotice.Text <> ""))
                Assert.AreEqual("Song Gloria has been downloaded to All Songs.", songs.lblNotice.Text)
                ' A chart the server then fails to send adds no song.
                songs.sfdgtitles.Rows(2).Selected = True
                Assert.IsTrue(DialogAnswerer.WaitFor(Function() songs.btnDownload.Enabled))
                File.Delete(Path.Combine(folder, "charts", "zlost.txt"))
                ' The chart file becomes a symbolic link to a path that does not exist. Its row is
                ' still listed, but the server fails when it tries to read the file.
                Process.Start("ln", "-s /nonexistent """ & Path.Combine(folder, "charts", "zlost.txt") & """").WaitForExit()
                songs.btnDownload.PerformClick()
                ' The form is enabled again when the download ends, and the empty notice shows
                ' that no success was reported.
                Assert.IsTrue(DialogAnswerer.WaitFor(Function() songs.Enabled))
                Assert.AreEqual("", songs.lblNotice.Text)
            Finally
                songs.Close()
                songs.Dispose()
            End Try
        End Using
        Using cn As New VistaDBConnection(dbConnections.curConString)
            cn.Open()
            Dim cmd As New VistaDBCommand("SELECT Author, SongKey, Minor, Tempo, ChordSheet FROM Songs WHERE DefaultTitle = @t", cn)
            cmd.Parameters.AddWithValue("@t", "Harbour Lights")
            Using rd = cmd.ExecuteReader()
                Assert.IsTrue(rd.Read())
                ' Author holds the composer, Rhea Tide, not the artist, Quay Band.
                Assert.AreEqual("Rhea Tide", rd("Author"))
                ' The key line Cm gives the song root C with Minor true; the listing's Am would
                ' have given A.
                Assert.AreEqual("C", rd("SongKey"))
                Assert.IsTrue(CBool(rd("Minor")))
                ' Tempo 88 comes from the {tempo:} line and is stored as a number.
                Assert.AreEqual(88, CInt(rd("Tempo")))
                ' The line is split at 64 characters where both lines have a space, so the Eb keeps its flat.
                StringAssert.Contains("Eb" & vbLf & "a song of home", CStr(rd("ChordSheet")).Replace(vbCr, ""))
            End Using
            ' The same command runs again with only the title parameter changed.
            cmd.Parameters(0).Value = "Gloria"
            Using rd = cmd.ExecuteReader()
                Assert.IsTrue(rd.Read())
                ' Gloria, listed with no key, takes G from its key line.
                Assert.AreEqual("G", rd("SongKey"))
                ' The lyric line is stored without its bracketed chords, so the words read whole.
                StringAssert.Contains("Gloria, in excelsis Deo", CStr(rd("ChordSheet")))
            End Using
            cmd.Parameters(0).Value = "Lost Chart"
            ' ExecuteScalar returns Nothing when the query gives no row, so the failed download
            ' added no Lost Chart song.
            Assert.IsNull(cmd.ExecuteScalar())
        End Using
    End Sub

    <Test>
    Public Sub ASongListThatCannotBeLoadedIsReported()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "jalrilin-charts-" & Guid.NewGuid().ToString("N"))
        ' No charts folder is made here; only the account file is needed, since the song list is
        ' never fetched from this server.
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "accounts.txt"), "chartfan" & vbTab & "pw12345" & vbTab & "Chart Fan" & vbTab & "fan@example.org" & vbTab & "3" & vbTab & "0" & vbLf)
        JalriLin.My.MySettings.Default.Item("ChartApiUrl") = StartServer(folder)
        Using answers As New DialogAnswerer
            Dim login As WRlogin = JalriLin.My.MyProject.Forms.WRlogin
            ' The login has its address; the song list is asked for at this one, where nothing answers.
            JalriLin.My.MySettings.Default.Item("ChartApiUrl") = "http://127.0.0.1:1/"
            login.Show()
            login.tbUsername.Text = "chartfan" : login.tbPassword.Text = "pw12345"
            login.btnLogin.PerformClick()
            Dim songs As WRSongs = Nothing
            Assert.IsTrue(DialogAnswerer.WaitFor(Function()
                                                     songs = Application.OpenForms.OfType(Of WRSongs).FirstOrDefault()
                                                     ' Waits until the songs form exists and shows a
                                                     ' notice; the login label text serves as the failure
                                                     ' message.
                                                     Return songs IsNot Nothing AndAlso songs.lblNotice.Text <> ""
                                                 End Function), login.lblMessage.Text)
            Assert.AreEqual("The song list could not be loaded", songs.lblNotice.Text)
            ' The wait cursor is off again, so the failed load did not leave the grid looking
            ' busy.
            Assert.IsFalse(songs.sfdgtitles.TableControl.UseWaitCursor)
            songs.Close()
            songs.Dispose()
        End Using
    End Sub
End Class
