' Stand-in for the maker's user, Box and voucher SOAP service client (PM5WebService). Accounts and what is
' uploaded to the Box are kept in the folder "box" of the servers' folder (see ServerFolder.vb): box.xml lists
' users, songs, playlists and link icons; songs\<SongID>.xml and playlists\<PLID>.xml keep each uploaded
' DataSet as sent; files\<userID>\ keeps the uploaded page and annotation files under the names sent.
' Accounts are free ("Registered"): subscriptions, storage and vouchers are purchases and answer unpaid.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace JalriLin.PM5WebService
    Public Class PM5userSoapClient
        Implements IDisposable

        ''' <summary>
        ''' For tests only: the account type log-in reports. Every account is a free "Registered" one; any other
        ''' type is a paid subscription, which nothing here grants.
        ''' </summary>
        Public Shared Property AccountType As String = "Registered"
        Private Const SubscriptionMB As Integer = 1000
        Private Shared ReadOnly gate As New Object
        Private disposed As Boolean

        Private Shared Function BoxDir(ParamArray parts() As String) As String
            Return Path.Combine({ServerFolder.Root(), "box"}.Concat(parts).ToArray())
        End Function

        ''' <summary>Runs work on the Box lists under one lock and saves them when it changed them.</summary>
        Private Function Use(Of T)(work As Func(Of DataSet, T)) As T
            If disposed Then Throw New ObjectDisposedException(NameOf(PM5userSoapClient))
            SyncLock gate
                Dim box As New DataSet("Box")
                Dim f As String = BoxDir("box.xml")
                If File.Exists(f) Then
                    box.ReadXml(f, XmlReadMode.ReadSchema)
                Else
                    AddTable(box, "Users", "UserID:Int32,Username,Pwd,Forename,Surname,Email,DisplayName")
                    AddTable(box, "Songs", "SongID:Int32,userid:Int32,DefaultTitle,songGUID,CreateDate:DateTime,MaintDate:DateTime,Author,SongSize:Int64,pubsong:Int32")
                    AddTable(box, "Playlists", "PLID:Int32,userid:Int32,PLName,CreateDate:DateTime,MaintDate:DateTime,UploadDate:DateTime,DeviceName")
                    AddTable(box, "LinkIcons", "LinkIcon:Byte[],iconGUID,DefaultName,DefaultURL,CanAssign:Boolean")
                End If
                box.AcceptChanges()
                Dim result As T = work(box)
                If box.HasChanges() Then
                    Directory.CreateDirectory(BoxDir())
                    box.WriteXml(f, XmlWriteMode.WriteSchema)
                End If
                Return result
            End SyncLock
        End Function

        Private Shared Sub AddTable(ds As DataSet, name As String, columns As String)
            Dim t As DataTable = ds.Tables.Add(name)
            For Each c As String In columns.Split(","c)
                Dim p() As String = c.Split(":"c)
                t.Columns.Add(p(0), If(p.Length > 1, Type.GetType("System." & p(1)), GetType(String)))
            Next
        End Sub

        Private Shared Function Q(value As Object) As String
            Return "'" & CStr(value).Replace("'", "''") & "'"
        End Function

        Private Shared Function NextID(t As DataTable, column As String) As Integer
            Return If(t.Rows.Count = 0, 1, CInt(t.Compute("MAX(" & column & ")", "")) + 1)
        End Function

        Private Shared Function Hash(pwd As String, salt As String) As String
            Using sha As SHA256 = SHA256.Create()
                Return salt & ":" & Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(salt & pwd)))
            End Using
        End Function

        ''' <summary>The full path of a sent file name in one folder of files\, or Nothing when it leads outside it.</summary>
        Private Shared Function StoredFile(folder As String, name As String) As String
            Dim baseDir As String = BoxDir("files", folder) & Path.DirectorySeparatorChar
            Dim rel As String = name.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar).TrimStart(Path.DirectorySeparatorChar)
            Dim full As String = Path.GetFullPath(baseDir & rel)
            Return If(full.StartsWith(baseDir) AndAlso full.Length > baseDir.Length, full, Nothing)
        End Function

        Private Shared Function ReadDataSet(file As String) As DataSet
            Dim ds As New DataSet
            ds.ReadXml(file, XmlReadMode.ReadSchema)
            Return ds
        End Function

        Private Shared Function OneTable(t As DataTable) As DataSet
            Dim ds As New DataSet
            ds.Tables.Add(t)
            Return ds
        End Function

        Public Function PM5Register(username As String, password As String, forename As String, surname As String, email As String, displayName As String) As String
            Return Use(Function(box)
                           Dim users As DataTable = box.Tables("Users")
                           If String.IsNullOrWhiteSpace(username) OrElse String.IsNullOrEmpty(password) Then Return "A username and a password are required"
                           If users.Select("Username = " & Q(username)).Length > 0 Then Return "The username " & username & " is already taken"
                           Dim id As Integer = NextID(users, "UserID")
                           users.Rows.Add(id, username, Hash(password, Guid.NewGuid().ToString("N")), forename, surname, email, displayName)
                           Return "Success"
                       End Function)
        End Function

        ''' <summary>Log-in: {user ID, display name, account type, email}, or {"Invalid Login!"} for a wrong name or password.</summary>
        Public Function getUserDetailsPro(username As String, password As String, computerName As String) As String()
            Return Use(Function(box)
                           Dim u() As DataRow = box.Tables("Users").Select("Username = " & Q(username))
                           If u.Length = 0 OrElse Hash(password, CStr(u(0)("Pwd")).Split(":"c)(0)) <> CStr(u(0)("Pwd")) Then Return New String() {"Invalid Login!"}
                           Return New String() {CStr(u(0)("UserID")), CStr(u(0)("DisplayName")), AccountType, CStr(u(0)("Email"))}
                       End Function)
        End Function

        Public Function UploadFile(data As Byte(), filename As String, userID As Integer, key As String) As String
            Return Use(Function(box)
                           Dim f As String = StoredFile(CStr(userID), filename)
                           If f Is Nothing Then Return "Invalid file name: " & filename
                           Directory.CreateDirectory(Path.GetDirectoryName(f))
                           File.WriteAllBytes(f, data)
                           Return "OK"
                       End Function)
        End Function

        Public Function DownloadFile(filePath As String, userID As Integer, key As String) As Byte()
            Return Use(Function(box) ReadStored(CStr(userID), filePath))
        End Function

        ''' <summary>Publisher files live in files\publisher; this machine has no publisher catalogue unless one is put there.</summary>
        Public Function DownloadPubFile(filePath As String, userID As Integer, key As String) As Byte()
            Return Use(Function(box) ReadStored("publisher", filePath))
        End Function

        Private Shared Function ReadStored(folder As String, name As String) As Byte()
            Dim f As String = StoredFile(folder, name)
            Return If(f IsNot Nothing AndAlso File.Exists(f), File.ReadAllBytes(f), Nothing)
        End Function

        ''' <summary>The MaintDate of the user's song with this GUID, or DateTime.MinValue when the Box does not hold it.</summary>
        Public Function DuplicateDate(userID As Integer, songGUID As String, key As String) As DateTime
            Return Use(Function(box)
                           Dim r() As DataRow = box.Tables("Songs").Select("userid = " & userID & " AND songGUID = " & Q(songGUID))
                           Return If(r.Length = 0, DateTime.MinValue, CDate(r(0)("MaintDate")))
                       End Function)
        End Function

        ''' <summary>Stores the song DataSet as sent; overwrite 0 keeps a song already held, 1 replaces it only by a newer one, 2 always.</summary>
        Public Function InsertSong(userID As Integer, ds As DataSet, overwrite As Integer) As String
            Dim song As DataRow = ds.Tables("Song").Rows(0)
            Dim title As String = CStr(song("DefaultTitle"))
            Dim maint As DateTime = CDate(If(IsDBNull(song("MaintDate")), song("CreateDate"), song("MaintDate")))
            Return Use(Function(box)
                           Dim songs As DataTable = box.Tables("Songs")
                           Dim found() As DataRow = songs.Select("userid = " & userID & " AND songGUID = " & Q(song("songGUID")))
                           Dim r As DataRow
                           If found.Length > 0 Then
                               r = found(0)
                               If overwrite = 0 OrElse (overwrite = 1 AndAlso maint <= CDate(r("MaintDate"))) Then Return "Duplicate song not uploaded: " & title
                           Else
                               r = songs.Rows.Add(NextID(songs, "SongID"), userID)
                               r("pubsong") = 0
                           End If
                           r("DefaultTitle") = title
                           r("songGUID") = song("songGUID")
                           r("CreateDate") = song("CreateDate")
                           r("MaintDate") = maint
                           r("Author") = song("Author")
                           r("SongSize") = song("SongSize")
                           Directory.CreateDirectory(BoxDir("songs"))
                           ds.WriteXml(BoxDir("songs", r("SongID") & ".xml"), XmlWriteMode.WriteSchema)
                           Return If(found.Length > 0, "Song updated: ", "Song uploaded: ") & title
                       End Function)
        End Function

        Private Function SongList(filter As String) As DataSet
            Return Use(Function(box)
                           Dim v As New DataView(box.Tables("Songs"), filter, "DefaultTitle", DataViewRowState.CurrentRows)
                           Dim t As DataTable = v.ToTable("Songs", False, "SongID", "DefaultTitle", "songGUID", "CreateDate", "MaintDate", "Author", "SongSize", "pubsong")
                           For Each r As DataRow In t.Rows
                               r("SongSize") = CLng(Math.Ceiling(CLng(r("SongSize")) / 1024.0))
                           Next
                           Return OneTable(t)
                       End Function)
        End Function

        ''' <summary>The user's songs (SongSize in KB); pubsong 1 marks a purchased one.</summary>
        Public Function PublisherSongs(userID As Integer, key As String) As DataSet
            Return SongList("userid = " & userID)
        End Function

        ''' <summary>Only the user's purchased songs: none, as nothing is sold here.</summary>
        Public Function PublisherOnlySongs(userID As Integer, key As String) As DataSet
            Return SongList("userid = " & userID & " AND pubsong = 1")
        End Function

        Private Function SongData(songID As Integer, filter As String) As DataSet
            Return Use(Function(box)
                           If box.Tables("Songs").Select("SongID = " & songID & " AND " & filter).Length = 0 Then Throw New KeyNotFoundException("Song " & songID & " is not in the Box")
                           Return ReadDataSet(BoxDir("songs", songID & ".xml"))
                       End Function)
        End Function

        Public Function DownloadSong(songID As Integer, userID As Integer, key As String) As DataSet
            Return SongData(songID, "userid = " & userID)
        End Function

        Public Function DownloadPubSongsNew(songID As Integer, userID As Integer, key As String) As DataSet
            Return SongData(songID, "pubsong = 1")
        End Function

        ''' <summary>Removes the user's own song and the files it listed that none of the user's other songs lists.</summary>
        Public Function DeleteSong(userID As Integer, songID As Integer, key As String) As String
            Return Use(Function(box)
                           Dim r() As DataRow = box.Tables("Songs").Select("SongID = " & songID & " AND userid = " & userID)
                           If r.Length = 0 Then Return "Song not found"
                           If CInt(r(0)("pubsong")) = 1 Then Return "Cannot delete purchased song"
                           Dim files As List(Of String) = SongFiles(songID)
                           r(0).Delete()
                           File.Delete(BoxDir("songs", songID & ".xml"))
                           For Each other As DataRow In box.Tables("Songs").Select("userid = " & userID)
                               files = files.Except(SongFiles(CInt(other("SongID"))), StringComparer.OrdinalIgnoreCase).ToList()
                           Next
                           For Each f As String In files
                               Dim full As String = StoredFile(CStr(userID), f)
                               If full IsNot Nothing Then File.Delete(full)
                           Next
                           Return "Song deleted"
                       End Function)
        End Function

        Private Shared Function SongFiles(songID As Integer) As List(Of String)
            Dim ds As DataSet = ReadDataSet(BoxDir("songs", songID & ".xml"))
            Dim names As New List(Of String)
            For Each r As DataRow In ds.Tables("Images").Rows
                names.Add(CStr(r("ImgPath")))
                If Not IsDBNull(r("imgAnnotation")) AndAlso CStr(r("imgAnnotation")) <> "" Then names.Add("Annotations\" & CStr(r("imgAnnotation")))
            Next
            If ds.Tables.Contains("ChordAnnots") Then
                For Each r As DataRow In ds.Tables("ChordAnnots").Rows
                    names.Add("Annotations\" & CStr(r("pageAnnotation")))
                Next
            End If
            Return names
        End Function

        ''' <summary>Row 0: the allowance in MB (none for a free account) and the bytes the user's songs take.</summary>
        Public Function MyStorage(userID As Integer, key As String) As DataSet
            Return Use(Function(box)
                           Dim t As New DataTable("Storage")
                           t.Columns.Add("Allowance", GetType(Integer))
                           t.Columns.Add("Used", GetType(Long))
                           Dim used As Object = box.Tables("Songs").Compute("SUM(SongSize)", "userid = " & userID)
                           t.Rows.Add(If(AccountType = "Registered" OrElse AccountType = "Expired", 0, SubscriptionMB), If(IsDBNull(used), 0L, used))
                           Return OneTable(t)
                       End Function)
        End Function

        Public Function getExistingIconGUIDS(key As String) As String
            Return Use(Function(box) String.Join(",", box.Tables("LinkIcons").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("iconGUID")))))
        End Function

        ''' <summary>Stores the icons not yet held; answers the GUIDs it could not store, "" when all are stored.</summary>
        Public Function UploadLinkIcons(ds As DataSet, key As String) As String
            Return Use(Function(box)
                           Dim icons As DataTable = box.Tables("LinkIcons")
                           Dim failed As New List(Of String)
                           For Each r As DataRow In ds.Tables(0).Rows
                               Try
                                   If icons.Select("iconGUID = " & Q(r("iconGUID"))).Length = 0 Then icons.Rows.Add(r("LinkIcon"), r("iconGUID"), r("DefaultName"), r("DefaultURL"), r("CanAssign"))
                               Catch ex As Exception
                                   failed.Add(CStr(r("iconGUID")))
                               End Try
                           Next
                           Return String.Join(",", failed)
                       End Function)
        End Function

        ''' <summary>guids come as the caller joins them for an SQL list: a','b. Table LinkIcons: icon, GUID, name, URL, canAssign.</summary>
        Public Function DownloadIcons(guids As String, key As String) As DataSet
            Dim wanted As String() = guids.Split({"','"}, StringSplitOptions.RemoveEmptyEntries).Select(Function(g) g.Trim("'"c)).ToArray()
            Return Use(Function(box)
                           Dim t As DataTable = box.Tables("LinkIcons").Clone()
                           For Each r As DataRow In box.Tables("LinkIcons").Rows
                               If wanted.Contains(CStr(r("iconGUID")), StringComparer.OrdinalIgnoreCase) Then t.ImportRow(r)
                           Next
                           Return OneTable(t)
                       End Function)
        End Function

        Public Function DownloadPubIcons(guids As String, key As String) As DataSet
            Return DownloadIcons(guids, key)
        End Function

        ''' <summary>Stores the playlist DataSet as sent; a playlist of the same name from this user is replaced.</summary>
        Public Function InsertPlaylist(userID As Integer, ds As DataSet, key As String, computerName As String) As String
            Dim pl As DataRow = ds.Tables("Playlist").Rows(0)
            Return Use(Function(box)
                           Dim t As DataTable = box.Tables("Playlists")
                           Dim found() As DataRow = t.Select("userid = " & userID & " AND PLName = " & Q(pl("PLName")))
                           Dim r As DataRow = If(found.Length > 0, found(0), t.Rows.Add(NextID(t, "PLID"), userID))
                           r("PLName") = pl("PLName")
                           r("CreateDate") = pl("CreateDate")
                           r("MaintDate") = If(IsDBNull(pl("MaintDate")), pl("CreateDate"), pl("MaintDate"))
                           r("UploadDate") = DateTime.Now
                           r("DeviceName") = computerName
                           Directory.CreateDirectory(BoxDir("playlists"))
                           ds.WriteXml(BoxDir("playlists", r("PLID") & ".xml"), XmlWriteMode.WriteSchema)
                           Return "Playlist uploaded: " & CStr(pl("PLName"))
                       End Function)
        End Function

        Public Function MyPlaylists(userID As Integer, key As String) As DataSet
            Return Use(Function(box) OneTable(New DataView(box.Tables("Playlists"), "userid = " & userID, "PLName", DataViewRowState.CurrentRows).ToTable("Playlists", False, "PLID", "userid", "PLName", "CreateDate", "MaintDate", "UploadDate", "DeviceName")))
        End Function

        Private Function PlaylistData(plid As Integer, filter As String) As DataSet
            Return Use(Function(box)
                           If box.Tables("Playlists").Select("PLID = " & plid & filter).Length = 0 Then Throw New KeyNotFoundException("Playlist " & plid & " is not in the Box")
                           Return ReadDataSet(BoxDir("playlists", plid & ".xml"))
                       End Function)
        End Function

        Public Function DownloadPlaylist(plid As Integer, userID As Integer, key As String) As DataSet
            Return PlaylistData(plid, " AND userid = " & userID)
        End Function

        ''' <summary>The playlist's songs in order: songid (the owner's Box song with that GUID, else 0), title, posn.</summary>
        Public Function MyPlaylistDtls(plid As Integer, key As String) As DataSet
            Dim ds As DataSet = PlaylistData(plid, "")
            Dim t As New DataTable("PLDetails")
            t.Columns.Add("songid", GetType(Integer))
            t.Columns.Add("title", GetType(String))
            t.Columns.Add("posn", GetType(Integer))
            Use(Function(box)
                    Dim owner As Object = box.Tables("Playlists").Select("PLID = " & plid)(0)("userid")
                    For Each r As DataRow In ds.Tables("PLDetails").Select("", "posn")
                        Dim s() As DataRow = box.Tables("Songs").Select("userid = " & owner & " AND songGUID = " & Q(r("SongGuid")))
                        t.Rows.Add(If(s.Length > 0, s(0)("SongID"), 0), r("Title"), r("posn"))
                    Next
                    Return t
                End Function)
            Return OneTable(t)
        End Function

        Public Function DeletePlaylist(userID As Integer, plid As Integer, key As String) As String
            Return Use(Function(box)
                           Dim r() As DataRow = box.Tables("Playlists").Select("PLID = " & plid & " AND userid = " & userID)
                           If r.Length = 0 Then Return "Playlist not found"
                           r(0).Delete()
                           File.Delete(BoxDir("playlists", plid & ".xml"))
                           Return "Playlist deleted"
                       End Function)
        End Function

        ''' <summary>{valid, redeemed, error text, songbook name, songbook ID}: no voucher is valid, as nothing is sold here.</summary>
        Public Function redeemSongbookVoucher(userID As Integer, s As String, voucher As String, key As String) As String()
            If disposed Then Throw New ObjectDisposedException(NameOf(PM5userSoapClient))
            Return New String() {"False", "False", "This voucher is not valid.", "", ""}
        End Function

        ''' <summary>Table SongbookSongs (SongID, DefaultTitle, SongGUID): empty, as no songbook is bought here.</summary>
        Public Function DownloadVoucherIDs(songbookID As Integer, userID As Integer, key As String) As DataSet
            If disposed Then Throw New ObjectDisposedException(NameOf(PM5userSoapClient))
            Dim t As New DataTable("SongbookSongs")
            t.Columns.Add("SongID", GetType(Integer))
            t.Columns.Add("DefaultTitle", GetType(String))
            t.Columns.Add("SongGUID", GetType(String))
            Return OneTable(t)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            disposed = True
        End Sub
    End Class
End Namespace
