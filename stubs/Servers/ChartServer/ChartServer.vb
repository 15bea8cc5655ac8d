' Stand-in for the third-party chord-chart web service that WRlogin and WRSongs post to, and for the maker's
' update download site (UpdateApp). A small HTTP server on 127.0.0.1 for trying the program on this machine:
'     mono ChartServer.exe [port] [folder]        (defaults: 8421 and ~/.jalrilin-servers/charts)
' folder/charts/       chart files (ChordPro or OnSong text); a file's name without extension is its item id
' folder/accounts.txt  one account a line: username, password, name, email, downloads left, downloaded (tab-separated)
' folder/downloads/    files served as they are at /downloads/<name>
' Any POST is an API call by its form fields (app, resource, ...) and answers JSON; GET /chart/<id> answers the chart text.
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json

Module ChartServer
    Private folder As String
    Private port As Integer
    Private ReadOnly sessions As New Dictionary(Of String, String)

    Sub Main(args As String())
        port = If(args.Length > 0, CInt(args(0)), 8421)
        folder = If(args.Length > 1, args(1), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".jalrilin-servers", "charts"))
        Directory.CreateDirectory(Path.Combine(folder, "charts"))
        Directory.CreateDirectory(Path.Combine(folder, "downloads"))
        If Not File.Exists(AccountsFile) Then File.WriteAllText(AccountsFile, "# username" & vbTab & "password" & vbTab & "name" & vbTab & "email" & vbTab & "downloads left" & vbTab & "downloaded" & vbLf)
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Chart server on http://127.0.0.1:" & port & "/ serving " & folder)
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                Serve(ctx)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                ctx.Response.StatusCode = 500
            End Try
            ctx.Response.Close()
        Loop
    End Sub

    Private ReadOnly Property AccountsFile As String
        Get
            Return Path.Combine(folder, "accounts.txt")
        End Get
    End Property

    Private Sub Serve(ctx As HttpListenerContext)
        Dim body As Byte()
        If ctx.Request.HttpMethod = "POST" Then
            Dim form As New Dictionary(Of String, String)
            Using r As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                For Each pair As String In r.ReadToEnd().Split("&"c)
                    Dim kv() As String = pair.Split({"="c}, 2)
                    If kv.Length = 2 Then form(Uri.UnescapeDataString(kv(0).Replace("+", " "))) = Uri.UnescapeDataString(kv(1).Replace("+", " "))
                Next
            End Using
            Console.WriteLine("POST " & String.Join(" ", form.Where(Function(kv) kv.Key <> "password").Select(Function(kv) kv.Key & "=" & kv.Value)))
            body = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(Api(form)))
            ctx.Response.ContentType = "application/json"
        Else
            Dim seg() As String = ctx.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)
            Dim f As String = Nothing
            If seg.Length = 2 AndAlso seg(0) = "chart" Then f = ChartFile(Uri.UnescapeDataString(seg(1)))
            If seg.Length = 2 AndAlso seg(0) = "downloads" Then f = Path.Combine(folder, "downloads", Path.GetFileName(Uri.UnescapeDataString(seg(1))))
            Console.WriteLine("GET " & ctx.Request.Url.AbsolutePath)
            If f Is Nothing OrElse Not File.Exists(f) Then
                ctx.Response.StatusCode = 404
                Return
            End If
            body = File.ReadAllBytes(f)
        End If
        ctx.Response.ContentLength64 = body.Length
        ctx.Response.OutputStream.Write(body, 0, body.Length)
    End Sub

    Private Function Field(form As Dictionary(Of String, String), name As String) As String
        Dim v As String = ""
        form.TryGetValue(name, v)
        Return If(v, "")
    End Function

    Private Function Api(form As Dictionary(Of String, String)) As Object
        Dim accounts As List(Of String()) = File.ReadAllLines(AccountsFile).Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")).Select(Function(l) l.Split(ControlChars.Tab)).Where(Function(a) a.Length >= 6).ToList()
        If Field(form, "app") = "users" AndAlso Field(form, "resource") = "user_login" Then
            Dim a() As String = accounts.FirstOrDefault(Function(x) x(0).Equals(Field(form, "username"), StringComparison.OrdinalIgnoreCase) AndAlso x(1) = Field(form, "password"))
            If a Is Nothing Then Return New With {.success = "0", .message = "Invalid username or password"}
            Dim key As String = Guid.NewGuid().ToString("N")
            sessions(key) = a(0)
            Return New With {.success = "1", .user = New With {.id = CStr(accounts.IndexOf(a) + 1), .name = a(2), .username = a(0), .email = a(3), .key = key,
                .active_subscription = If(CInt(a(4)) > 0, "1", "0"), .songs_downloaded = a(5), .remaining_downloads = CInt(a(4)),
                .groups = {New With {.id = "2", .title = "Registered"}}}}
        End If
        Dim user As String = Nothing
        If Field(form, "app") <> "zoo" OrElse Not sessions.TryGetValue(Field(form, "key"), user) Then Return New With {.success = "0", .message = "Invalid key"}
        Select Case Field(form, "resource")
            Case "listitems"
                Return New With {.success = "1", .items = Directory.GetFiles(Path.Combine(folder, "charts")).OrderBy(Function(f) f).Select(Function(f) Item(f)).ToList()}
            Case "itemdetails"
                Dim f As String = ChartFile(Field(form, "itemID"))
                If f Is Nothing Then Return New With {.success = "0", .message = "No such item"}
                Dim m As Dictionary(Of String, String) = Meta(f)
                Dim details As New Dictionary(Of String, Object)(Item(f))
                details("elements") = {
                    Element("title", "Song Title", "text", m("title")),
                    Element("copyright", "Copyright", "text", Tag(m, "copyright")),
                    Element("album", "CD Title", "text", List(Tag(m, "album"))),
                    Element("composer", "Composer(s)", "text", List(If(Tag(m, "composer") <> "", Tag(m, "composer"), Tag(m, "author")))),
                    Element("ccli", "CCLI #", "text", Tag(m, "ccli")),
                    Element("tempo", "Tempo", "text", Tag(m, "tempo")),
                    Element("onsong", "OnSong", "download", Path.GetFileName(f))}
                Return New With {.success = "1", .item = details}
            Case "download"
                Dim f As String = ChartFile(Field(form, "itemID"))
                Dim a() As String = accounts.First(Function(x) x(0) = user)
                If f Is Nothing OrElse Field(form, "element") <> "onsong" Then Return New With {.success = "0", .message = "No such item"}
                If CInt(a(4)) <= 0 Then Return New With {.success = "0", .message = "You have no downloads available"}
                a(4) = CStr(CInt(a(4)) - 1)
                a(5) = CStr(CInt(a(5)) + 1)
                File.WriteAllLines(AccountsFile, File.ReadAllLines(AccountsFile).Select(Function(l) If(l.Split(ControlChars.Tab)(0) = user, String.Join(vbTab, a), l)))
                Return New With {.success = "1", .link = "http://127.0.0.1:" & port & "/chart/" & Uri.EscapeDataString(Path.GetFileNameWithoutExtension(f))}
        End Select
        Return New With {.success = "0", .message = "Unknown resource"}
    End Function

    Private Function ChartFile(id As String) As String
        If id = "" Then Return Nothing
        Return Directory.GetFiles(Path.Combine(folder, "charts")).FirstOrDefault(Function(f) Path.GetFileNameWithoutExtension(f) = id)
    End Function

    Private Function Item(f As String) As Dictionary(Of String, Object)
        Dim m As Dictionary(Of String, String) = Meta(f)
        Return New Dictionary(Of String, Object) From {
            {"id", Path.GetFileNameWithoutExtension(f)}, {"application_id", "1"}, {"name", m("title")}, {"type", "song"},
            {"palias", Path.GetFileNameWithoutExtension(f)}, {"created", File.GetCreationTime(f).ToString("yyyy-MM-dd HH:mm:ss")},
            {"modified", File.GetLastWriteTime(f).ToString("yyyy-MM-dd HH:mm:ss")}, {"hits", "0"}, {"state", "1"}, {"searchable", "1"},
            {"artist", List(Tag(m, "artist"))}, {"key", List(Tag(m, "key"))}, {"Free_OnSong", True}}
    End Function

    Private Function Element(identifier As String, name As String, type As String, value As Object) As Object
        Return New With {.identifier = identifier, .name = name, .type = type, .value = value}
    End Function

    Private Function Tag(m As Dictionary(Of String, String), name As String) As String
        Return If(m.ContainsKey(name), m(name), "")
    End Function

    Private Function List(value As String) As String()
        Return value.Split({","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s.Trim()).ToArray()
    End Function

    ''' <summary>A chart's tags, from ChordPro directives ({key: G}) or OnSong lines (Key: G); an OnSong chart's first plain line is its title.</summary>
    Private Function Meta(f As String) As Dictionary(Of String, String)
        Dim m As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each line As String In File.ReadAllLines(f)
            Dim t As String = line.Trim().TrimStart("{"c).TrimEnd("}"c)
            Dim i As Integer = t.IndexOf(":"c)
            If i > 0 AndAlso Not t.Contains("[") Then
                If Not m.ContainsKey(t.Substring(0, i).Trim()) Then m(t.Substring(0, i).Trim()) = t.Substring(i + 1).Trim()
            ElseIf t <> "" AndAlso Not m.ContainsKey("title") Then
                m("title") = t
            End If
        Next
        If Not m.ContainsKey("title") Then m("title") = Path.GetFileNameWithoutExtension(f)
        Return m
    End Function
End Module
