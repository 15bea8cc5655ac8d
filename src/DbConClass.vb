' Holds the location and connection string of one embedded VistaDB database and runs schema
' upgrades, user lookup and part lookups against it. Setting curDBase derives the connection
' string, folder and file name that the database methods use, so it must be set before any of them
' is called. CreateColumns is the upgrade entry point: it adds missing song columns, rewrites the
' song stored procedures, probes for the parts tables, loads or registers the current user by
' GUID, then calls checkpartsTables to build any table still missing through the DDA API. The
' existence flags it leaves behind gate saveUserSongPart and saveUserPart, and the parts list is
' cached in pPartsCol and reloaded on demand.
Imports System.IO
Imports VistaDB.DDA
Imports VistaDB.Provider
Imports VistaDB

''' <summary>
''' Keeps its state between calls: the path fields come from curDBase, the table flags and user
''' fields are filled by CreateColumns and checkpartsTables, and later calls read them rather than
''' querying again.
''' </summary>
Public Class dbConClass
    ''' <summary>
    ''' Connection string for every VistaDBConnection opened here; it becomes "Data Source=" plus
    ''' the path when curDBase is assigned, or any value passed to curConString.
    ''' </summary>
    Private pconstring As String
    Private pcurPath As String
    Private pcurdBase As String
    Private pcurdBaseName As String
    ''' <summary>
    ''' The three table flags start False, are set by TableExists inside CreateColumns, and are then
    ''' updated by checkpartsTables after it tries to create each missing table.
    ''' </summary>
    Private mbUserTableExists As Boolean = False
    Private mbPartsTableExists As Boolean = False
    Private mbUserSongPartsExists As Boolean = False
    ''' <summary>
    ''' Only addAllparams writes this, storing the message of the exception it caught.
    ''' </summary>
    Private mberrormessage As String = ""
    ''' <summary>
    ''' While this is empty, neither CreateColumns nor checkpartsTables looks up or inserts a user
    ''' row.
    ''' </summary>
    Private puserGuid As String = ""
    ''' <summary>
    ''' CreateColumns resets this to 0 before reading the user's stored part; 0 is also the key of
    ''' the Default entry in the parts collection.
    ''' </summary>
    Private puserPartID As Integer = 0
    Private puserPartdesc As String = "Default"
    ''' <summary>
    ''' Cached result of getAllParts; the PartsCol getter and resetPartsCol fill it.
    ''' </summary>
    Private pPartsCol As Collection
    ''' <summary>
    ''' 0 means no user row has been found or created yet; checkpartsTables inserts a user only
    ''' while this is still 0.
    ''' </summary>
    Private pUserID As Integer

    Public Property userID() As Integer
        Get
            Return pUserID
        End Get
        Set(ByVal value As Integer)
            pUserID = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reloads from the database when the cache is Nothing or empty. Because getAllParts
    ''' always puts the Default entry first, a loaded collection is empty only if an empty one was
    ''' assigned through the setter.
    ''' </summary>
    Public Property PartsCol() As Collection
        Get

            If pPartsCol Is Nothing Then
                pPartsCol = getAllParts()
            ElseIf pPartsCol.Count = 0 Then
                pPartsCol = getAllParts()
            End If

            Return pPartsCol
        End Get
        Set(ByVal value As Collection)
            pPartsCol = value
        End Set
    End Property


    Public Property userPartDesc() As String
        Get
            userPartDesc = puserPartdesc
        End Get
        Set(ByVal value As String)
            puserPartdesc = value
        End Set
    End Property

    Public Property userPartID() As Integer
        Get
            Return puserPartID
        End Get
        Set(ByVal value As Integer)
            puserPartID = value
        End Set
    End Property
    Public Property userGUID() As String
        Get
            Return puserGuid
        End Get
        Set(ByVal value As String)
            puserGuid = value
        End Set
    End Property



    Public Property ErrorMessage() As String
        Get
            Return mberrormessage
        End Get
        Set(ByVal value As String)
            mberrormessage = value
        End Set
    End Property
    Public Property UserSongPartsExists() As Boolean
        Get
            Return mbUserSongPartsExists
        End Get
        Set(ByVal value As Boolean)
            mbUserSongPartsExists = value
        End Set
    End Property
    Public Property PartsTableExists() As Boolean
        Get
            Return mbPartsTableExists
        End Get
        Set(ByVal value As Boolean)
            mbPartsTableExists = value
        End Set
    End Property
    Public Property userTableExists() As Boolean
        Get
            Return mbUserTableExists
        End Get
        Set(ByVal value As Boolean)
            mbUserTableExists = value
        End Set
    End Property
    Public Property curDBaseName() As String
        Get
            curDBaseName = pcurdBaseName
        End Get
        Set(ByVal value As String)
            pcurdBaseName = value
        End Set
    End Property
    ''' <summary>
    ''' The setter splits the full path into the other fields. For example "C:\Data\songs.vdb5"
    ''' gives curConString "Data Source=C:\Data\songs.vdb5", curDataPath "C:\Data" and curDBaseName
    ''' "songs.vdb5".
    ''' </summary>
    Public Property curDBase() As String
        Get
            curDBase = pcurdBase
        End Get
        Set(ByVal value As String)
            pcurdBase = value
            ' The connection string is updated before GetFileInfo runs, so if that call throws,
            ' pcurdBase and pconstring already hold the new value while the folder and name keep
            ' the old ones.
            pconstring = "Data Source=" & pcurdBase
            Dim fileInf As FileInfo

            fileInf = My.Computer.FileSystem.GetFileInfo(value)
            pcurPath = fileInf.DirectoryName
            pcurdBaseName = fileInf.Name
        End Set
    End Property
    ''' <summary>
    ''' Assigning this replaces only the connection string; curDBase, curDataPath and curDBaseName
    ''' keep their earlier values, and tablecreated still opens the file named by curDBase.
    ''' </summary>
    Public Property curConString() As String
        Get
            curConString = pconstring
        End Get
        Set(ByVal value As String)
            pconstring = value
        End Set
    End Property
    Public Property curDataPath() As String
        Get
            curDataPath = pcurPath
        End Get
        Set(ByVal value As String)
            pcurPath = value
        End Set
    End Property

    Function addAllparams(ByVal commd As VistaDB.Provider.VistaDBCommand) As Boolean
        addAllparams = True
        Try
            With commd
                .Parameters.Add("@Melody", VistaDB.VistaDBType.[Char])
                .Parameters.Add("@SongKey", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@Minor", VistaDB.VistaDBType.Bit)
                .Parameters.Add("@UseImage", VistaDB.VistaDBType.Bit)
                .Parameters.Add("@SongFile", VistaDB.VistaDBType.NText)
                .Parameters.Add("@AudioPath", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@Notes", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@FSize", VistaDB.VistaDBType.Int)
                .Parameters.Add("@ImgToPage", VistaDB.VistaDBType.Int)
                .Parameters.Add("@DefaultTitle", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@Tempo", VistaDB.VistaDBType.Int)
                .Parameters.Add("@Measure", VistaDB.VistaDBType.Int)
                .Parameters.Add("@FirstLine", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@Author", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@CopyrightInfo", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@LyricsFile", VistaDB.VistaDBType.NText)
                .Parameters.Add("@keyFlat", VistaDB.VistaDBType.Bit)
                .Parameters.Add("@DefaultDisplay", VistaDB.VistaDBType.Int)
                .Parameters.Add("@SongType", VistaDB.VistaDBType.Int)
                .Parameters.Add("@CapoKey", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@DisplayCapo", VistaDB.VistaDBType.Bit)
                .Parameters.Add("@TopicList", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@Bibleref", VistaDB.VistaDBType.NText)
                .Parameters.Add("@SBSong", VistaDB.VistaDBType.Bit)
                .Parameters.Add("@MaintDate", VistaDB.VistaDBType.DateTime)
                .Parameters.Add("@songGUID", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@publisherID", VistaDB.VistaDBType.Int)
                .Parameters.Add("@PMboxID", VistaDB.VistaDBType.Int)
                .Parameters.Add("@ChordSheet", VistaDB.VistaDBType.NText)
                .Parameters.Add("@LyricsText", VistaDB.VistaDBType.NText)
                .Parameters.Add("@CCLINumber", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@Language", VistaDB.VistaDBType.Int)
                .Parameters.Add("@DisplayHorizontal", VistaDB.VistaDBType.Bit)
                .Parameters.Add("@ppsBoth", VistaDB.VistaDBType.SmallInt)
                .Parameters.Add("@ppsChords", VistaDB.VistaDBType.SmallInt)
                .Parameters.Add("@ppsMusic", VistaDB.VistaDBType.SmallInt)
                .Parameters.Add("@musicKey", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@songnumber", VistaDB.VistaDBType.NVarChar)
                .Parameters.Add("@disableprint", VistaDB.VistaDBType.Bit)
                .Parameters.Add("@disableupload", VistaDB.VistaDBType.Bit)

                addAllparams = True
            End With
        Catch ex As Exception
            addAllparams = False
            mberrormessage = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the PartID for a part name, inserting the name into PartsTable when it is absent, so
    ''' repeated calls with the same name return the same ID. Any failure, including open or
    ''' execution errors, yields 0, which is also the key getAllParts uses for its Default entry.
    ''' </summary>
    Function getPartIDfromName(ByVal strPartName As String) As Integer
        Dim vistacmd As New VistaDB.Provider.VistaDBCommand
        Dim enewrec As Integer = 0


        Using dbcon = New VistaDB.Provider.VistaDBConnection(pconstring)
            Try
                dbcon.Open()
                vistacmd.Connection = dbcon
                With vistacmd
                    .Parameters.Clear()
                    ' The whole lookup-or-insert runs as one batch: a found PartID is copied to
                    ' the output parameter, otherwise a new row is inserted and @@IDENTITY is
                    ' returned. Names are compared with equality, so "Alto" entered twice maps to
                    ' one row.
                    .CommandText = "declare @ExistPart Int select @ExistPart = PartID from PartsTable where PartName = @Partname; if @ExistPart is null BEGIN Insert Into PartsTable(PartName) values(@Partname); SET @Identity = @@IDENTITY; END ELSE SET @Identity = @ExistPart;"
                    .CommandType = CommandType.Text
                    .Parameters.Add("@Partname", VistaDB.VistaDBType.NVarChar)
                    .Parameters.Add("@Identity", VistaDB.VistaDBType.Int)
                    ' @Identity must be marked Output before ExecuteNonQuery, or its value could
                    ' not be read back at the next step.
                    .Parameters("@Identity").Direction = ParameterDirection.Output
                    .Parameters("@Partname").Value = strPartName
                    .ExecuteNonQuery()
                    enewrec = CInt(.Parameters("@Identity").Value)
                End With
            Catch ex As Exception
                enewrec = 0
            End Try
            dbcon.Close()
        End Using

        Return enewrec

    End Function

    Function setUpdateSongSP() As String
        setUpdateSongSP = "ALTER PROCEDURE [UpdateSong] @SongID Int, @Melody Char, @SongKey NVarChar, @Minor Bit,@UseImage Bit,@SongFile NVarChar(MAX),@AudioPath NVarChar,@Notes NVarChar,@FSize Int,@ImgtoPage Int,@DefaultTitle NVarChar,@Tempo Int,@Measure Int,@FirstLine NVarChar,@Author NVarChar,@CopyrightInfo NVarChar,@LyricsFile NVarChar(MAX),@keyFlat Bit,@DefaultDisplay Int,@SongType Int,@CapoKey NVarChar,@DisplayCapo Bit,@TopicList NVarChar,@Bibleref NVarChar(MAX),@SBSong Bit,@MaintDate DateTime,@songGuid NVarChar,@publisherID Int,@PMboxID Int,@ChordSheet NVarChar(MAX),@LyricsText NVarChar(MAX),@CCLINumber NVarChar,@Language Int,@DisplayHorizontal Bit,@ppsBoth SmallInt,@ppsChords SmallInt,@ppsMusic SmallInt,@musicKey NVarChar,@songnumber NVarChar = '',@disableprint Bit = 0,@disableupload Bit = 0 AS BEGIN Update Songs set Melody = @Melody, SongKey = @SongKey, Minor = @Minor, UseImage = @UseImage, SongFile = @SongFile, AudioPath = @AudioPath, Notes = @Notes, FSize = @FSize, ImgToPage = @ImgTopage, DefaultTitle = @DefaultTitle, Tempo = @Tempo, Measure = @Measure, FirstLine = @FirstLine, Author = @Author, CopyrightInfo = @CopyrightInfo, LyricsFile = @LyricsFile,keyFlat = @keyFlat, DefaultDisplay = @DefaultDisplay, SongType = @SongType, CapoKey = @CapoKey, DisplayCapo = @DisplayCapo, TopicList = @TopicList, Bibleref = @Bibleref, SBSong = @SBSong, MaintDate = @MaintDate,ChordSheet = @ChordSheet, LyricsText = @LyricsText, CCLINumber = @CCLINumber, [Language] = @Language, DisplayHorizontal = @DisplayHorizontal, ppsBoth = @ppsBoth, ppsMusic = @ppsMusic, ppsChords = @ppsChords, musicKey = @musicKey, songnumber = @songnumber, disableprint = @disableprint, disableupload = @disableupload WHERE SongID = @SongID END"
    End Function

    Private Function setInsertSongSP() As String
        setInsertSongSP = "ALTER PROCEDURE [AddSong] @Melody Char, @SongKey NVarChar, @Minor Bit,@UseImage Bit,@SongFile NVarChar(MAX),@AudioPath NVarChar,@Notes NVarChar," &
            "@FSize Int,@ImgtoPage Int,@DefaultTitle NVarChar,@Tempo Int,@Measure Int,@FirstLine NVarChar,@Author NVarChar,@CopyrightInfo NVarChar,@LyricsFile NVarChar(MAX),@keyFlat Bit," &
            "@DefaultDisplay Int,@SongType Int,@CapoKey NVarChar,@DisplayCapo Bit,@TopicList NVarChar,@Bibleref NVarChar(MAX),@SBSong Bit,@MaintDate DateTime,@songGuid NVarChar,@publisherID Int,@PMboxID Int," &
            "@ChordSheet NVarChar(MAX),@LyricsText NVarChar(MAX),@CCLINumber NVarChar,@Language Int,@DisplayHorizontal Bit,@ppsBoth SmallInt,@ppsChords SmallInt,@ppsMusic SmallInt,@musicKey NVarChar," &
            "@songnumber NVarChar = '',@disableprint Bit = 0,@disableupload Bit = 0,@CreateDate datetime,@Identity Int OUT AS BEGIN " &
            "DECLARE @myid uniqueidentifier = NEWID();if @songGuid is null BEGIN SET @songGuid = CAST(@myid as nvarchar) END " &
            "Insert Into Songs(Melody, SongKey, Minor, UseImage, SongFile, AudioPath, Notes, FSize, ImgToPage, DefaultTitle, CreateDate, Tempo, Measure, FirstLine, Author, CopyrightInfo, LyricsFile, keyFlat, DefaultDisplay, SongType, CapoKey, " &
            "DisplayCapo, TopicList, Bibleref, SBSong, MaintDate, songGuid, publisherID, PMboxID, ChordSheet, LyricsText, CCLINumber, [Language], DisplayHorizontal, ppsBoth, ppsChords, ppsMusic,musicKey,songnumber,disableprint,disableupload) " &
            "values(@Melody, @SongKey, @Minor, @UseImage, @SongFile, @AudioPath, @Notes, @FSize, @ImgToPage, @DefaultTitle, @CreateDate, @Tempo, @Measure, @FirstLine, @Author, @CopyrightInfo, @LyricsFile, @keyFlat, @DefaultDisplay, @SongType, @CapoKey, @DisplayCapo, @TopicList, @Bibleref," &
            "@SBSong,@MaintDate, @songGuid, @publisherID, @PMboxID, @ChordSheet, @LyricsText, @CCLINumber, @Language, @DisplayHorizontal, @ppsBoth, @ppsChords, @ppsMusic, @musicKey, @songnumber, @disableprint, @disableupload); SET @Identity = @@IDENTITY; END"

    End Function
    ''' <summary>
    ''' Upgrade entry point run against an existing database. It returns True only if the main body
    ''' finishes without an exception. Whatever the result, it closes the connection and then always
    ''' calls checkpartsTables, which creates any parts table still flagged as missing.
    ''' </summary>
    Function CreateColumns(ByVal struserGuid As String) As Boolean
        Dim vistacmd As New VistaDB.Provider.VistaDBCommand

        'This function is being called when the embedded database is created 
        ' so, no need to create a new db. However, upgrading to version 5 the database is upgraded by adding extra columns.
        puserGuid = struserGuid
        Using dbcon = New VistaDB.Provider.VistaDBConnection(pconstring)
            Try
                ' These record whether each column step ran during this call; they decide below
                ' whether the stored procedures and full-text indexes are rebuilt.
                Dim btableAltered As Boolean = False
                Dim bpmboxTableAltered As Boolean = False
                dbcon.Open()
                ' First step: the count of typeid 3 schema entries named songnumber is read, and
                ' any result other than 2 (for example 0 or 1) backs up the database file and runs
                ' both guarded ALTER statements for Songs and ImportSongs.
                With vistacmd
                    .Connection = dbcon
                    .CommandType = CommandType.Text

                    'check the new columns have been created
                    .CommandText = "SELECT count(name) from [database schema] where typeid = 3 and name = 'songnumber'"
                    ' check that the change has not alreday been made
                    If CInt(vistacmd.ExecuteScalar.ToString) <> 2 Then
                        ' clone this database  and save it to a file.. 
                        Dim strBackupDir As String = pcurPath & "\backups" ' create folder if it does not exist
                        Dim strfile As String = pcurPath & "\PM5jubaldb.vdb5"
                        Dim structName As String
                        Dim strdestFile As String
                        Try
                            ' The backups folder is created beside the database if it is missing;
                            ' any error in this block is swallowed, so the upgrade continues
                            ' without a backup.
                            If Not My.Computer.FileSystem.DirectoryExists(strBackupDir) Then
                                My.Computer.FileSystem.CreateDirectory(strBackupDir)
                            End If
                            ' The backup name is "PM5Backup_preparts_" plus today's date as
                            ' day_month_year, a space, and the current time with each colon turned
                            ' into an underscore, since colons are not allowed in Windows file and
                            ' folder names.
                            structName = "PM5Backup_preparts_" & Format(Date.Today, "dd_MM_yyyy") & " " & Replace(DateAndTime.TimeString(), ":", "_")
                            strdestFile = strBackupDir & "\" & structName
                            ' A failed copy is caught below, and the upgrade goes on without a backup.
                            My.Computer.FileSystem.CopyFile(pcurPath & "\PM5jubaldb.vdb5", strdestFile & "\PM5jubaldb.vdb5")

                        Catch ex As System.Exception
                            'problem trying to backup the original database
                        End Try


                        ' The SELECT fails only when the column is missing, so the ALTER in the
                        ' CATCH runs only then, and rerunning it on an upgraded table changes
                        ' nothing. The column is NOT NULL with a default of '', so existing rows
                        ' receive an empty string.
                        .CommandText = "BEGIN TRY select songnumber from Songs END TRY BEGIN CATCH ALTER TABLE Songs ADD songnumber nvarchar(50) DEFAULT ('') NOT NULL END CATCH"
                        .ExecuteNonQuery()
                        .CommandText = "BEGIN TRY select songnumber from ImportSongs END TRY BEGIN CATCH ALTER TABLE ImportSongs ADD songnumber nvarchar(50) DEFAULT ('') NOT NULL END CATCH"
                        .ExecuteNonQuery()
                        ' This is set whenever the count was not 2, even if one of the tables
                        ' already had the column.
                        btableAltered = True
                    End If

                    ' Second step, with its own Try: a VistaDB SQL error here is shown in a
                    ' message box and the method goes on to the procedure and parts steps, while
                    ' any other exception falls to the outer Catch and makes the result False.
                    Try
                        .CommandText = "SELECT count(name) from [database schema] where typeid = 3 and name = 'disableprint'"
                        ' check that the change has not alreday been made
                        If CInt(vistacmd.ExecuteScalar.ToString) <> 2 Then
                            ' One ALTER adds both disableprint and disableupload, with default 0,
                            ' but only disableprint is probed, so the two columns are expected to
                            ' exist together.
                            .CommandText = "BEGIN TRY select disableprint from Songs END TRY BEGIN CATCH ALTER TABLE Songs ADD disableprint Bit DEFAULT ('0') NOT NULL, disableupload Bit DEFAULT ('0') NOT NULL END CATCH"
                            .ExecuteNonQuery()
                            .CommandText = "BEGIN TRY select disableprint from ImportSongs END TRY BEGIN CATCH ALTER TABLE ImportSongs ADD disableprint Bit DEFAULT ('0') NOT NULL, disableupload Bit DEFAULT ('0') NOT NULL END CATCH"
                            .ExecuteNonQuery()
                            bpmboxTableAltered = True
                        End If
                    Catch ex As VistaDB.Diagnostic.VistaDBSQLException
                        MessageBox.Show(ex.Message & " " & ex.ErrorId)
                    End Try


                    ' The AddSong and UpdateSong procedures are rewritten whenever either column
                    ' step ran, so their parameter lists include the new columns.
                    If btableAltered Or bpmboxTableAltered Then
                        .CommandText = setInsertSongSP()
                        .ExecuteNonQuery()
                        .CommandText = setUpdateSongSP()
                        .ExecuteNonQuery()
                        ' The songnumber count is read again after the ALTERs; the full-text
                        ' indexes are built only if it is now 2 and the songnumber step ran during
                        ' this call.
                        .CommandText = "SELECT count(name) from [database schema] where typeid = 3 and name = 'songnumber'"
                        ' check that the change has not alreday been made
                        If CInt(vistacmd.ExecuteScalar.ToString) = 2 Then

                            If btableAltered Then
                                ' The searchtext index includes songnumber, so it can only be
                                ' created after that column exists.
                                .CommandText = "CREATE FULLTEXT INDEX searchtext ON Songs (SongFile, LyricsFile, Copyrightinfo, Melody, DefaultTitle, Author, Topiclist, CCLINumber, songnumber)"
                                .ExecuteNonQuery()
                                .CommandText = "CREATE FULLTEXT INDEX searchtitle ON SongTitles (Title)"
                                .ExecuteNonQuery()
                            End If

                        End If
                    End If

                End With
                ' version 3.5 add the new parts function ability
                mbUserTableExists = TableExists("UserTable", vistacmd)
                ' TableExists reuses vistacmd and overwrites its CommandText. These three results
                ' decide the songImages upgrade below and which tables checkpartsTables creates
                ' later.
                mbPartsTableExists = TableExists("PartsTable", vistacmd)
                mbUserSongPartsExists = TableExists("UserSongParts", vistacmd)

                ' version 3.6 add the partID to the songimages table and the stored procedure
                If Not mbPartsTableExists Then
                    ' A missing PartsTable is taken to mean songImages also lacks PartID. The
                    ' guarded ALTER adds PartID with default 0 and an index, and AddSongImage is
                    ' rewritten with @PartID defaulting to 0. Its INSERT names no columns, so the
                    ' value order must follow the songImages column order.
                    With vistacmd
                        .CommandText = "BEGIN TRY select PartID from songImages END TRY BEGIN CATCH ALTER TABLE songImages ADD PartID Int DEFAULT (0) NOT NULL; CREATE INDEX ix_PartID ON songImages(PartID); END CATCH"
                        .ExecuteNonQuery()
                        .CommandText = "ALTER PROCEDURE [AddSongImage] @SongID Int, @ImgPath NVarChar, @Posn SmallInt, @imgAnnot NVarChar, @JumpMark NVarChar, @JumpMarkType Int, @musicKey NVarChar, @PartID Int = 0 AS BEGIN INSERT INTO SongImages values(@SongID, @ImgPath, @Posn, @imgAnnot, @JumpMark, @JumpMarkType, @musicKey, @PartID) END"
                        .ExecuteNonQuery()
                    End With
                End If
                'retrieve all the parts, and if this user is there get the UserID and part for this user
                pPartsCol = getAllParts()
                ' Both IDs are reset first, so a blank GUID, a missing UserTable or a failed
                ' lookup leaves them at 0, which checkpartsTables reads as no user yet.
                pUserID = 0
                puserPartID = 0

                ' The user lookup needs an existing UserTable and a non-empty GUID; otherwise
                ' checkpartsTables handles the user after it creates the table.
                If mbUserTableExists And puserGuid <> "" Then

                    Try
                        ' check if this one exists already and get the partID for it.
                        With vistacmd
                            ' If several rows share the GUID, the loop keeps the last one read.
                            .CommandText = "Select UserID, PartID from userTable where UserGuid = @UserGuid"
                            .Parameters.Clear()
                            .Parameters.Add("@UserGuid", VistaDB.VistaDBType.NVarChar)
                            .Parameters("@UserGuid").Value = puserGuid
                            Dim brUser As VistaDBDataReader = .ExecuteReader()
                            While brUser.Read()
                                pUserID = brUser.GetInt32(0)
                                puserPartID = brUser.GetInt32(1)
                            End While
                            brUser.Close()
                            ' add this new user and get the cid that has been generated
                            If pUserID = 0 Then
                                puserPartID = 0
                                ' The @UserGuid parameter added for the SELECT is reused here. The
                                ' new user gets PartID 0, and SELECT @@IDENTITY in the same batch
                                ' returns the new userID through ExecuteScalar.
                                .CommandText = "Insert into userTable(UserGuid, PartID) values(@UserGuid, 0);SELECT @@IDENTITY;"
                                pUserID = CInt(.ExecuteScalar())

                            End If
                        End With
                    Catch ex As System.Exception
                        ' Any failure in the lookup or insert leaves the user unresolved, with
                        ' both IDs at 0.
                        puserPartID = 0
                        pUserID = 0
                    End Try
                End If
                CreateColumns = True
            Catch ex As System.Exception
                CreateColumns = False
            End Try
            dbcon.Close()
        End Using

        ' tablecreated opens the database file in ExclusiveReadWrite mode, so this call comes only
        ' after the Using block has closed and disposed the connection.
        checkpartsTables()

    End Function

    ''' <summary>
    ''' The caller's command must already be attached to an open connection. Quotes in the name are
    ''' doubled before it is placed in the SQL text. Only a count of exactly 1 gives True, and any
    ''' query error also gives False, so a failed query looks the same as an absent table.
    ''' </summary>
    Public Function TableExists(ByVal strTable As String, ByVal thiscmd As VistaDB.Provider.VistaDBCommand) As Boolean

        Dim inumber As Integer = 0

        thiscmd.CommandText = "select count(name) from [database schema] where typeid = 1 and name = '" & Replace(strTable, "'", "''") & "'"

        Try
            inumber = CInt(thiscmd.ExecuteScalar.ToString)

        Catch ex As System.Exception
            Return False
        End Try

        If inumber = 1 Then Return True Else Return False


    End Function
    ''' <summary>
    ''' For each table flag that is still False, this tries to create the table and seed its first
    ''' row. It relies on the flags, pUserID and puserGuid that CreateColumns set, so it is meant to
    ''' run after that method.
    ''' </summary>
    Public Sub checkpartsTables()

        ' add new table UserSongParts that stores the songid and userid and partid 

        If Not mbUserTableExists Then
            Try
                mbUserTableExists = tablecreated("UserTable")

                ' add this new user and get the cid that has been generated
                ' this user is added as default default id here
                If mbUserTableExists And pUserID = 0 And puserGuid <> "" Then
                    Using dbcon = New VistaDB.Provider.VistaDBConnection(pconstring)
                        Dim vistacmd As New VistaDB.Provider.VistaDBCommand
                        Try
                            dbcon.Open()
                            With vistacmd
                                .Connection = dbcon
                                .CommandType = CommandType.Text
                                .CommandText = "Insert into userTable(UserGuid, PartID) values(@UserGuid, 0);SELECT @@IDENTITY;"
                                .Parameters.Add("@UserGuid", VistaDB.VistaDBType.NVarChar)
                                .Parameters("@UserGuid").Value = puserGuid
                                ' Errors in this insert are swallowed, so pUserID stays 0 if it
                                ' fails.
                                pUserID = CInt(.ExecuteScalar())
                            End With
                        Catch ex As System.Exception
                        End Try
                        dbcon.Close()
                    End Using
                End If
            Catch ex As System.Exception
                mbUserTableExists = False
            End Try

        End If

        If Not mbPartsTableExists Then
            Try
                mbPartsTableExists = tablecreated("PartsTable")

                ' add the Default part by default
                If mbPartsTableExists Then
                    Using dbcon = New VistaDB.Provider.VistaDBConnection(pconstring)
                        Dim vistacmd As New VistaDB.Provider.VistaDBCommand
                        Try
                            dbcon.Open()
                            With vistacmd
                                .Connection = dbcon
                                .CommandType = CommandType.Text
                                .CommandText = "Insert into PartsTable(PartName) values('Default')"
                                .ExecuteNonQuery()
                            End With
                        Catch ex As System.Exception
                        End Try
                        dbcon.Close()
                    End Using
                End If
            Catch ex As System.Exception
                mbPartsTableExists = False
            End Try
        End If
        If Not mbUserSongPartsExists Then
            Try
                ' UserSongParts gets no seed rows; saveUserSongPart fills it one user and song
                ' pair at a time.
                mbUserSongPartsExists = tablecreated("UserSongParts")
            Catch ex As System.Exception
                mbUserSongPartsExists = False
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Creates one table through the DDA API: it opens the database file exclusively, builds the
    ''' columns with addColtoSchema, creates the table and then its indexes with createTableIndex.
    ''' It returns False when any of these steps throws.
    ''' </summary>
    Private Function tablecreated(ByVal strTableName) As Boolean

        Dim ddasvr As VistaDB.DDA.IVistaDBDDA = VistaDBEngine.Connections.OpenDDA

        tablecreated = True

        Try
            ' ExclusiveReadWrite requires that no other connection holds the file; if one does,
            ' the open throws and the result is False.
            Using dbase As VistaDB.DDA.IVistaDBDatabase = ddasvr.OpenDatabase(pcurdBase, VistaDB.VistaDBDatabaseOpenMode.ExclusiveReadWrite, Nothing)

                Using dbSchema As VistaDB.DDA.IVistaDBTableSchema = dbase.NewTable(strTableName)
                    If addColtoSchema(strTableName, dbSchema) Then

                        Using dbtable As VistaDB.DDA.IVistaDBTable = dbase.CreateTable(dbSchema, False, False)
                            createTableIndex(strTableName, dbtable)
                        End Using

                    Else
                        tablecreated = False
                    End If
                End Using
            End Using

            tablecreated = True
        Catch ex As System.Exception
            tablecreated = False
        End Try
    End Function

    ''' <summary>
    ''' Defines the columns for each of the three known table names and returns True for them. It
    ''' returns False for any other name or when a schema call throws.
    ''' </summary>
    Private Function addColtoSchema(ByVal strTableName As String, ByVal ts As VistaDB.DDA.IVistaDBTableSchema) As Boolean

        Try
            Select Case strTableName

                Case "UserTable"
                    With ts
                        .AddColumn("userID", VistaDB.VistaDBType.Int)
                        .DefineColumnAttributes("userID", False, False, False, False, "")
                        ' Identity seed 1 with step 1 gives the first user ID 1, so 0 stays free
                        ' to mean no user in pUserID.
                        .DefineIdentity("userID", "1", "1")
                        .AddColumn("UserGuid", VistaDB.VistaDBType.NVarChar, 50)
                        .DefineColumnAttributes("UserGuid", False, False, False, False, "")
                        .AddColumn("PartID", VistaDB.VistaDBType.Int)
                        .DefineColumnAttributes("PartID", False, False, False, False, "")

                        addColtoSchema = True
                    End With

                Case "PartsTable"
                    With ts
                        .AddColumn("PartID", VistaDB.VistaDBType.Int)
                        .DefineColumnAttributes("PartID", False, False, False, False, "")
                        ' Seed 0 with step 1 makes the first part row, the Default row inserted by
                        ' checkpartsTables, receive ID 0, and later parts receive 1, 2 and so on.
                        .DefineIdentity("PartID", "0", "1")
                        .AddColumn("PartName", VistaDB.VistaDBType.NVarChar, 50)
                        .DefineColumnAttributes("PartName", False, False, False, False, "")

                        addColtoSchema = True
                    End With

                Case "UserSongParts"
                    With ts
                        ' There is no identity column here, and the column order userID, SongID,
                        ' PartID must match the positional INSERT in saveUserSongPart.
                        .AddColumn("userID", VistaDB.VistaDBType.Int)
                        .DefineColumnAttributes("userID", False, False, False, False, "")
                        .AddColumn("SongID", VistaDB.VistaDBType.Int)
                        .DefineColumnAttributes("SongID", False, False, False, False, "")
                        .AddColumn("PartID", VistaDB.VistaDBType.Int)
                        .DefineColumnAttributes("PartID", False, False, False, False, "")

                        addColtoSchema = True
                    End With
                Case Else
                    addColtoSchema = False
            End Select

        Catch ex As System.Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Adds the indexes and defaults for each known table name after the table has been created; it
    ''' returns False for other names or on an exception.
    ''' </summary>
    Private Function createTableIndex(ByVal strTableName As String, ByVal objTable As VistaDB.DDA.IVistaDBTable) As Boolean

        Try


            Select Case strTableName

                Case "UserTable"
                    With objTable
                        .CreateIndex("Primary", "userID", True, True)
                        ' Gives UserTable.PartID a default of 0, the Default part.
                        .CreateDefaultValue("PartID", "0", True, "0")
                        .CreateIndex("ix_userguid", "UserGuid", False, True)
                        createTableIndex = True
                    End With

                Case "PartsTable"
                    With objTable
                        .CreateIndex("Primary", "PartID", True, True)

                        createTableIndex = True
                    End With
                Case "UserSongParts"
                    With objTable
                        ' The index covers the composite UserID;SongID expression, the same pair
                        ' that getUserSongPart and saveUserSongPart search on.
                        .CreateIndex("ix_usersongpart", "UserID;SongID", False, True)
                        createTableIndex = True
                    End With

                Case Else
                    createTableIndex = False

            End Select

        Catch ex As System.Exception
            createTableIndex = False
        End Try

    End Function
    ''' <summary>
    ''' Returns a 1-based Collection keyed by PartID as text, whose first item is always a Default
    ''' entry with key "0". Rows with PartID above 0 follow in PartName order, and a row with PartID
    ''' 0 only renames item 1. For example, rows (2,"Alto"), (1,"Bass") and (0,"Default") give
    ''' Default "0", Alto "2", Bass "1". A query error ends reading and keeps what was added so far.
    ''' A failed Open is not caught here: the connection is disposed and the exception reaches the
    ''' caller.
    ''' </summary>
    Private Function getAllParts() As Collection

        Dim dbcon As VistaDB.Provider.VistaDBConnection
        Dim vistacmd As New VistaDB.Provider.VistaDBCommand
        Dim PartsReader As VistaDBDataReader
        Dim colParts As New Collection
        Dim newpart As New PMPart
        'prepend the default
        newpart.PartID = 0
        newpart.PMPartName = "Default"
        colParts.Add(newpart, CStr(0))
        'populate the collection with the parts in the database.
        dbcon = New VistaDB.Provider.VistaDBConnection(pconstring)
        Try
            dbcon.Open()
            Try
                With vistacmd
                    .Connection = dbcon
                    .CommandType = CommandType.Text
                    .CommandText = "Select distinct PartID, PartName from partsTable order by PartName"
                    PartsReader = .ExecuteReader()
                    ' assign all the data to the collection
                    While PartsReader.Read()
                        newpart = New PMPart
                        newpart.PartID = PartsReader.GetInt32(0)
                        newpart.PMPartName = PartsReader.GetString(1)
                        ' Only positive IDs get their own entry, so the 0 row never clashes with
                        ' the "0" key already used by the Default entry.
                        If newpart.PartID > 0 Then
                            colParts.Add(newpart, newpart.PartID.ToString)
                        Else
                            CType(colParts(1), PMPart).PMPartName = newpart.PMPartName
                        End If

                    End While
                End With
            Catch ex As System.Exception
                ' problem getting the existing parts from the database
            End Try
            dbcon.Close()
        Finally
            If Not dbcon Is Nothing Then
                dbcon.Dispose()
            End If
        End Try

        Return colParts

    End Function
    ''' <summary>
    ''' Forces a reload from the database. The PartsCol getter reloads only when its cache is
    ''' Nothing or empty, so call this after parts change.
    ''' </summary>
    Public Sub resetPartsCol()
        pPartsCol = getAllParts()
    End Sub
    ''' <summary>
    ''' Returns the PartID stored for one song and user, or -1 when there is no row or the query
    ''' fails; if several rows match, the last one read wins. A failed Open propagates to the caller
    ''' after disposal. Note the argument order is song then user.
    ''' </summary>
    Public Function getUserSongPart(ByVal intSongID As Integer, ByVal intUserID As Integer) As Integer
        Dim dbcon As VistaDB.Provider.VistaDBConnection
        Dim vistacmd As New VistaDB.Provider.VistaDBCommand
        Dim UserSongParts As VistaDBDataReader
        getUserSongPart = -1
        dbcon = New VistaDB.Provider.VistaDBConnection(pconstring)
        Try
            dbcon.Open()
            Try
                With vistacmd
                    .Connection = dbcon
                    .CommandType = CommandType.Text
                    .CommandText = "Select distinct PartID from usersongparts where songid = " & intSongID & " and userid = " & intUserID
                    UserSongParts = .ExecuteReader()
                    While UserSongParts.Read()
                        getUserSongPart = UserSongParts.GetInt32(0)
                    End While
                End With
            Catch ex As System.Exception
                ' problem getting the existing parts from the database
            End Try
            dbcon.Close()
        Finally
            If Not dbcon Is Nothing Then
                dbcon.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Upserts the part chosen for one user and song. It is gated on mbUserTableExists, and its
    ''' arguments are ordered song, part, user. The Open call sits outside the Try, so a connection
    ''' failure reaches the caller, while statement errors are swallowed.
    ''' </summary>
    Public Sub saveUserSongPart(ByVal intSongID As Integer, ByVal intPartID As Integer, ByVal intUserID As Integer)
        If mbUserTableExists Then
            Dim vistacmd As New VistaDB.Provider.VistaDBCommand

            Using dbcon As VistaDB.Provider.VistaDBConnection = New VistaDB.Provider.VistaDBConnection(Me.curConString)
                dbcon.Open()
                Try
                    With vistacmd
                        .Connection = dbcon
                        .CommandType = CommandType.Text

                        ' One batch checks for an existing row for the pair: if none exists, it
                        ' inserts the values in the table's column order userID, SongID, PartID;
                        ' otherwise it updates PartID in place, so each pair keeps a single row.
                        .CommandText = "declare @existPart Int = (Select PartID from UserSongParts where userID = " & intUserID & " and SongID = " & intSongID &
                            "); IF @existPart is null BEGIN Insert into UserSongParts values(" & intUserID & "," & intSongID & "," & intPartID &
                            "); END ELSE Update UserSongParts set PartID = " & intPartID & " where userID = " & intUserID & " and SongID = " & intSongID & "; "
                        .ExecuteNonQuery()
                    End With
                Catch ex As System.Exception
                End Try
                dbcon.Close()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Stores a user's default part in userTable. It is gated on mbUserSongPartsExists, and an
    ''' unknown userID updates no rows. As above, an open failure propagates, while statement errors
    ''' are swallowed.
    ''' </summary>
    Public Sub saveUserPart(ByVal intPartID As Integer, ByVal intUserID As Integer)
        If mbUserSongPartsExists Then
            Dim vistacmd As New VistaDB.Provider.VistaDBCommand

            Using dbcon As VistaDB.Provider.VistaDBConnection = New VistaDB.Provider.VistaDBConnection(Me.curConString)
                dbcon.Open()
                Try
                    With vistacmd
                        .Connection = dbcon
                        .CommandType = CommandType.Text

                        .CommandText = "Update userTable set PartID = " & intPartID & " where userID = " & intUserID
                        .ExecuteNonQuery()
                    End With
                Catch ex As System.Exception
                End Try
                dbcon.Close()
            End Using
        End If
    End Sub


End Class
