' Moves song data, image files and playlists between the VistaDB database, a backup folder and the
' zip package named by zipFunctions.curZipFile. ExportSongs sends each table query through
' CreateDatasets, SelectRows and WriteXmlToFile and zips the resulting XML under /data, while the
' picture and annotation export methods add image files straight into that package. On import, the
' XMLSong functions read the backupFolder\Data files into DataTables, the import methods copy
' images into GlobalVar.picFolder, and ImportXMLPlaylist stages a playlist that ImportAllPlaylists
' then turns into Playlists and PlaylistDetails rows. Most failures land in SaveValid and curError
' instead of exceptions, so callers check SaveValid after each call.
Imports System.IO
Imports System.IO.Packaging
Imports System.Data
Imports System.Windows.Forms
Imports VistaDB
Imports VistaDB.Provider
Public Class xmlIO
    ''' <summary>
    ''' Shared status flag that starts True. The methods set it False when a step fails, and
    ''' ExportSongs and CreateDatasets read it to decide whether the next query runs and whether a
    ''' written file is zipped.
    ''' </summary>
    Private pSaveValid As Boolean = True
    ''' <summary>
    ''' Root folder for export and import. XML files go in its data subfolder, and picture files are
    ''' read from or staged under its Pics subfolder.
    ''' </summary>
    Private pBackupFolder As String
    ''' <summary>
    ''' Message of the most recent failure. Nothing in the class clears it, so after a success it
    ''' can still hold an older message; it is meaningful only while SaveValid is False.
    ''' </summary>
    Private pcurError As String
    Private pSongXMLfile As String
    Private pBackupZipFolder As String
    Private pOverwrite As Boolean
    Private pboolPM5zip As Boolean

    Private pboolFilterApplies As Boolean = False

    Public Property boolFilterApplies() As Boolean
        Get
            Return pboolFilterApplies
        End Get
        Set(ByVal value As Boolean)
            pboolFilterApplies = value
        End Set
    End Property


    Public Property boolPM5zip() As Boolean
        Get
            Return pboolPM5zip
        End Get
        Set(ByVal Value As Boolean)
            pboolPM5zip = Value
        End Set
    End Property

    Public Property OverwriteDuplicate() As Boolean
        Get
            Return pOverwrite
        End Get
        Set(ByVal Value As Boolean)
            pOverwrite = Value
        End Set
    End Property

    Public Property backupZipFolder() As String
        Get
            Return pBackupZipFolder
        End Get
        Set(ByVal Value As String)
            pBackupZipFolder = Value
        End Set
    End Property

    Public Property SongXMLfile() As String
        Get
            Return pSongXMLfile
        End Get
        Set(ByVal Value As String)
            pSongXMLfile = Value
        End Set
    End Property

    Public Property curError() As String
        Get
            Return pcurError
        End Get
        Set(ByVal Value As String)
            pcurError = Value
        End Set
    End Property

    ''' <summary>
    ''' Callers may reset it. ExportSongs never sets it to True itself, so its value on entry
    ''' decides whether the Songs XML is zipped and whether the later queries run.
    ''' </summary>
    Public Property SaveValid() As Boolean
        Get
            Return pSaveValid
        End Get
        Set(ByVal Value As Boolean)
            pSaveValid = Value
        End Set
    End Property

    Public Property backupFolder() As String
        Get
            Return pBackupFolder
        End Get
        Set(ByVal Value As String)
            pBackupFolder = Value
        End Set
    End Property

    ''' <summary>
    ''' Exports eight song-related tables to XML files under backupFolder\data and adds each file to
    ''' the zip package. strFilter is appended unchanged after the FROM or JOIN clause of every
    ''' query, so it has to be valid text for all eight, including the joined and DISTINCT queries;
    ''' an empty string exports everything. Each query after Songs runs only while SaveValid is
    ''' still True, so the first failure stops the rest.
    ''' </summary>
    Public Sub ExportSongs(ByVal strFilter As String)
        Try
            ' FileStream with FileMode.Create does not create missing folders, so the data folder
            ' is made before the first XML write.
            If My.Computer.FileSystem.DirectoryExists(pBackupFolder & "\data") = False Then My.Computer.FileSystem.CreateDirectory(pBackupFolder & "\data")
            CreateDatasets(backupFolder & "\data\Songs.xml", "select * from Songs " & strFilter)
            If pSaveValid Then CreateDatasets(backupFolder & "\data\SongTitles.xml", "select * from SongTitles " & strFilter)
            ' Spaces in ImgPath are replaced with underscores only in the exported XML value; the
            ' image export methods read ImgPath from SongImages as stored. The inner join leaves
            ' out images whose PartID has no PartsTable row.
            If pSaveValid Then CreateDatasets(backupFolder & "\data\SongImages.xml", "select SongImages.SongID, REPLACE(ImgPath,' ','_') as ImgPath, Posn, imgAnnotation, JumpMark, JumpMarkType, musicKey, SongImages.PartID, PartName from SongImages inner join PartsTable on SongImages.PartID = PartsTable.PartID " & strFilter)
            ' DISTINCT keeps one row per song and author name, even when AuthorLink holds repeated
            ' links.
            If pSaveValid Then CreateDatasets(backupFolder & "\data\SongAuthors.xml", "select distinct SongID, Surname, Forename from AuthorLink inner join Author on AuthorLink.AuthorID = Author.AuthorID " & strFilter)
            If pSaveValid Then CreateDatasets(backupFolder & "\data\SongTopics.xml", "select distinct SongID, Topic from TopicLink inner join Topics on TopicLink.TopicID = Topics.TopicID " & strFilter)
            If pSaveValid Then CreateDatasets(backupFolder & "\data\chordAnnotations.xml", "select * from songChordAnnots " & strFilter)
            If pSaveValid Then CreateDatasets(backupFolder & "\data\BibleRefs.xml", "select * from BibleLink " & strFilter)
            If pSaveValid Then CreateDatasets(backupFolder & "\data\SongLibs.xml", "select * from SongBook " & strFilter)
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' Runs one query, writes the result to strxmlPath and adds that file to the zip package under
    ''' /data. A query with no rows writes no file, adds nothing and leaves SaveValid as it is. A
    ''' failed query makes SelectRows return Nothing, which also skips the write. The file is zipped
    ''' only if WriteXmlToFile left SaveValid True, because that method reports write errors only
    ''' through the flag.
    ''' </summary>
    Private Sub CreateDatasets(ByVal strxmlPath As String, ByVal StrQuery As String)
        Dim thisDataSet As New DataSet
        Try
            thisDataSet = SelectRows(thisDataSet, GlobalVar.dbConnections.curConString, StrQuery)
            ' Tables(0) is the table Fill created for the query; the row count then decides
            ' whether anything is written.
            If Not thisDataSet Is Nothing AndAlso thisDataSet.Tables(0).Rows.Count > 0 Then
                WriteXmlToFile(thisDataSet, strxmlPath)
                If pSaveValid Then
                    'get the files that are necessary and exports it to a zip file
                    zipFunctions.AddFileToZip(strxmlPath, "", "/data")
                End If
            End If
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Fills the given DataSet with the query result and returns that same instance, or Nothing
    ''' after recording the error. The Using block disposes the connection on both paths.
    ''' </summary>
    Private Function SelectRows(ByVal dataSet As DataSet, ByVal connectionString As String, _
        ByVal queryString As String) As DataSet
        Try
            Using connection As New VistaDBConnection(connectionString)
                Dim adapter As New VistaDBDataAdapter
                adapter.SelectCommand = New VistaDBCommand(queryString, connection)
                ' The result goes into a table named Table, which CreateDatasets reads as
                ' Tables(0).
                adapter.Fill(dataSet)
                Return dataSet
            End Using
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Writes the DataSet as XML to strxmlPath; FileMode.Create replaces any existing file. Errors
    ''' from WriteXml are recorded and the stream is still closed. An error while opening the stream
    ''' is not caught here and reaches the caller's Catch. A Nothing DataSet writes nothing.
    ''' </summary>
    Private Sub WriteXmlToFile(ByVal thisDataSet As DataSet, ByVal strxmlPath As String)
        Dim writer As FileStream

        If Not thisDataSet Is Nothing Then
            writer = New System.IO.FileStream(strxmlPath, FileMode.Create)
            Try
                thisDataSet.WriteXml(writer)
            Catch ex As Exception
                pSaveValid = False
                pcurError = ex.Message
            End Try
            writer.Close()
        End If
    End Sub

    ''' <summary>
    ''' Adds the picture and annotation image files of the songs in strSongIDs to the zip package
    ''' and advances progBar toward 80. strSongIDs is placed unchanged inside IN(...), so it is a
    ''' comma-separated list of song IDs. A count query sizes the progress steps first, then a
    ''' second reader walks the distinct ImgPath and imgAnnotation pairs. SaveValid ends True once
    ''' the loop completes, even if some files were missing or failed, because each row's errors are
    ''' swallowed.
    ''' </summary>
    Public Sub ExportSelPics(ByVal progBar As ProgressBar, ByVal strSongIDs As String)
        Try
            If My.Computer.FileSystem.DirectoryExists(pBackupFolder & "\Pics") = False Then My.Computer.FileSystem.CreateDirectory(pBackupFolder & "\Pics")
            Using vdbCon As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                Dim vdbCmd As New VistaDBCommand

                vdbCon.Open()
                vdbCmd.Connection = vdbCon
                vdbCmd.CommandType = System.Data.CommandType.Text

                vdbCmd.CommandText = "select count(SongID) from SongImages where SongID in(" & strSongIDs & ")"
                Dim thisFile As String
                Dim rowCount As Integer = 0
                ' reserve is the part of the bar this method may use; for example, a bar at 20
                ' gives 60 points.
                Dim reserve As Integer = 80 - progBar.Value
                Dim intervals As Double
                Dim updVal As Double


                ' The count query returns one row and the loop keeps its value. A count of 0 skips
                ' the export entirely.
                Dim vdbDataReader As VistaDBDataReader = vdbCmd.ExecuteReader
                While vdbDataReader.Read
                    rowCount = vdbDataReader.GetInt32(0)
                End While
                ' The first reader is closed before the same command and connection run the second
                ' query.
                vdbDataReader.Close()
                If rowCount > 0 Then
                    ' intervals is the bar share for one row: 60 points over 240 rows gives 0.25,
                    ' so the bar moves one point every fourth row. The count includes duplicate
                    ' rows while the loop reads DISTINCT pairs, so the bar can stop short of 80.
                    intervals = reserve / rowCount
                    updVal = 0
                    ' An error in this block that is not caught per row, such as a package that
                    ' cannot be opened, reaches the outer Catch and sets SaveValid to False.
                    Try
                        'export all the pics
                        vdbCmd.CommandText = "Select distinct ImgPath, imgAnnotation from SongImages where SongID in(" & strSongIDs & ")"
                        vdbDataReader = vdbCmd.ExecuteReader
                        ' OpenOrCreate with ReadWrite opens the package that ExportSongs already
                        ' filled, or creates it, so images are added beside the XML files. Using
                        ' disposes the package when the loop ends or fails.
                        Using vdbPackage As Package = ZipPackage.Open(zipFunctions.curZipFile, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                            While vdbDataReader.Read
                                ' Errors for one row are swallowed so that one bad file does not
                                ' stop the export. When the error happens before the progress
                                ' step, that row's step is lost too.
                                Try
                                    thisFile = vdbDataReader.GetString(0)
                                    ' ImgPath is relative to GlobalVar.picFolder. A row whose file
                                    ' is absent adds nothing but still counts toward progress.
                                    If My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\" & thisFile) Then
                                        Dim relpath As String = ""
                                        ' The folder part of ImgPath is kept inside the package:
                                        ' "Hymns\a.png" gives folderPos 6 and relpath "/Hymns", so
                                        ' the file goes under /Pics/Hymns, while "a.png" goes
                                        ' straight under /Pics.
                                        Dim folderPos As Integer = InStrRev(thisFile, "\")
                                        If folderPos > 0 Then
                                            relpath = "/" & Left(thisFile, folderPos - 1)
                                        Else
                                            relpath = ""
                                        End If

                                        zipFunctions.AddImageFileToZip(vdbPackage, GlobalVar.picFolder & "\" & thisFile, "", "/Pics" & relpath)
                                    End If

                                    updVal = updVal + intervals
                                    ' Progress is added only in whole points, and resetting updVal
                                    ' drops the fraction. With a bar at 20 and 40 rows, intervals
                                    ' is 1.5, CInt rounds it to 2, and the 40 rows add 80 points,
                                    ' so the bar reaches 100 rather than 80. The 100 check keeps
                                    ' it in range.
                                    If updVal >= 1 Then
                                        If progBar.Value + CInt(updVal) <= 100 Then
                                            progBar.Value += CInt(updVal)
                                            ' DoEvents lets the form repaint the bar while this
                                            ' long loop runs.
                                            Application.DoEvents()
                                        End If
                                        updVal = 0
                                    End If

                                    ' imgAnnotation may be NULL. When it is set, it names a file
                                    ' in the Annotations subfolder of picFolder, which is added
                                    ' under /Pics/Annotations.
                                    If Not vdbDataReader.IsDBNull(1) Then
                                        thisFile = vdbDataReader.GetString(1)
                                        ' Creates a local folder under backupFolder, although the
                                        ' annotation file itself goes into the package.
                                        If My.Computer.FileSystem.DirectoryExists(backupFolder & "\Pics\Annotations") = False Then My.Computer.FileSystem.CreateDirectory(backupFolder & "\Pics\Annotations")
                                        If My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\Annotations\" & thisFile) Then
                                            zipFunctions.AddImageFileToZip(vdbPackage, GlobalVar.picFolder & "\Annotations\" & thisFile, "", "/Pics/Annotations")
                                        End If
                                    End If
                                Catch
                                End Try
                            End While
                            ' An error raised while Close writes the package out is ignored here,
                            ' and the Using block still disposes the package.
                            Try
                                vdbPackage.Close()
                            Catch
                            End Try
                        End Using
                        vdbDataReader.Close()
                    Catch ex As Exception
                        Throw
                    End Try
                End If
            End Using
            ' Also reached when rowCount is 0, so an empty selection counts as success.
            pSaveValid = True
        Catch ex As Exception
            pcurError = ex.Message
            pSaveValid = False
        End Try
    End Sub

    ''' <summary>
    ''' Adds the page annotation images from SongChordAnnots for the songs in strSongIDs to the zip
    ''' package, in the same way ExportSelPics handles pictures. The bar is set to 80, the mark
    ''' ExportSelPics aims for, and this method uses the last 20 points.
    ''' </summary>
    Public Sub ExportSelAnnots(ByVal progBar As ProgressBar, ByVal strSongIDs As String)
        Try
            If My.Computer.FileSystem.DirectoryExists(pBackupFolder & "\Pics") = False Then My.Computer.FileSystem.CreateDirectory(pBackupFolder & "\Pics")
            Using vdbCon As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                Dim vdbCmd As New VistaDBCommand

                vdbCon.Open()
                vdbCmd.Connection = vdbCon
                vdbCmd.CommandType = System.Data.CommandType.Text

                vdbCmd.CommandText = "select count(SongID) from SongChordAnnots where SongID in(" & strSongIDs & ")"
                Dim thisFile As String
                Dim rowCount As Integer = 0
                progBar.Value = 80
                Dim reserve As Integer = 100 - progBar.Value
                Dim intervals As Double
                Dim updVal As Double

                Dim vdbDataReader As VistaDBDataReader = vdbCmd.ExecuteReader
                While vdbDataReader.Read
                    rowCount = vdbDataReader.GetInt32(0)
                End While
                vdbDataReader.Close()
                If rowCount > 0 Then
                    ' With 20 points and 10 annotation rows, intervals is 2 and each row adds 2
                    ' points. With 50 rows it is 0.4, so the bar moves one point every third row.
                    intervals = reserve / rowCount
                    updVal = 0
                    Try
                        'export all the annots
                        vdbCmd.CommandText = "Select distinct pageAnnotation from SongChordAnnots where SongID in(" & strSongIDs & ")"
                        vdbDataReader = vdbCmd.ExecuteReader
                        Using vdbPackage As Package = ZipPackage.Open(zipFunctions.curZipFile, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                            While vdbDataReader.Read
                                Try
                                    thisFile = vdbDataReader.GetString(0)
                                    ' Only page annotations whose file exists in
                                    ' picFolder\Annotations are added, under /Pics/Annotations.
                                    If My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\Annotations\" & thisFile) Then
                                        If My.Computer.FileSystem.DirectoryExists(backupFolder & "\Pics\Annotations") = False Then My.Computer.FileSystem.CreateDirectory(backupFolder & "\Pics\Annotations")
                                        If My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\Annotations\" & thisFile) Then
                                            zipFunctions.AddImageFileToZip(vdbPackage, GlobalVar.picFolder & "\Annotations\" & thisFile, "", "/Pics/Annotations")
                                        End If
                                    End If

                                    updVal = updVal + intervals
                                    If updVal >= 1 Then
                                        If progBar.Value + CInt(updVal) <= 100 Then
                                            progBar.Value += CInt(updVal)
                                            Application.DoEvents()
                                        End If
                                        updVal = 0
                                    End If
                                Catch
                                End Try
                            End While
                            Try
                                vdbPackage.Close()
                            Catch
                            End Try
                        End Using
                        vdbDataReader.Close()
                    Catch ex As Exception
                        Throw
                    End Try
                End If
            End Using
            ' Set even when no annotation rows matched, or when every row was skipped.
            pSaveValid = True
        Catch ex As Exception
            pcurError = ex.Message
            pSaveValid = False
        End Try
    End Sub

    ''' <summary>
    ''' Same picture and annotation export as ExportSelPics, but for a single song and without
    ''' progress reporting. The ID is an Integer, so the query text holds only a number.
    ''' </summary>
    Public Sub exportIndividualPic(ByVal intSongID As Integer)
        Try
            If My.Computer.FileSystem.DirectoryExists(pBackupFolder & "\Pics") = False Then My.Computer.FileSystem.CreateDirectory(pBackupFolder & "\Pics")
            Using vdbCon As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                Dim vdbCmd As New VistaDBCommand

                vdbCon.Open()
                vdbCmd.Connection = vdbCon
                vdbCmd.CommandType = System.Data.CommandType.Text
                Dim thisFile As String
                Try
                    'export all the pics
                    vdbCmd.CommandText = "Select distinct ImgPath, imgAnnotation from SongImages where SongID = " & intSongID
                    Dim vdbDataReader As VistaDBDataReader = vdbCmd.ExecuteReader
                    Using vdbPackage As Package = ZipPackage.Open(zipFunctions.curZipFile, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                        While vdbDataReader.Read
                            Try
                                thisFile = vdbDataReader.GetString(0)
                                If My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\" & thisFile) Then
                                    Dim relpath As String = ""
                                    Dim folderPos As Integer = InStrRev(thisFile, "\")
                                    If folderPos > 0 Then
                                        relpath = "/" & Left(thisFile, folderPos - 1)
                                    Else
                                        relpath = ""
                                    End If

                                    zipFunctions.AddImageFileToZip(vdbPackage, GlobalVar.picFolder & "\" & thisFile, "", "/Pics" & relpath)
                                End If
                                If Not vdbDataReader.IsDBNull(1) Then
                                    thisFile = vdbDataReader.GetString(1)
                                    If My.Computer.FileSystem.DirectoryExists(backupFolder & "\Pics\Annotations") = False Then My.Computer.FileSystem.CreateDirectory(backupFolder & "\Pics\Annotations")
                                    If My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\Annotations\" & thisFile) Then
                                        zipFunctions.AddImageFileToZip(vdbPackage, GlobalVar.picFolder & "\Annotations\" & thisFile, "", "/Pics/Annotations")
                                    End If
                                End If
                            Catch
                            End Try
                        End While
                        Try
                            vdbPackage.Close()
                        Catch
                        End Try
                    End Using
                    vdbDataReader.Close()
                Catch ex As Exception
                    Throw
                End Try
            End Using
            ' True once the loop finishes, including for a song with no images.
            pSaveValid = True
        Catch ex As Exception
            pcurError = ex.Message
            pSaveValid = False
        End Try
    End Sub

    ''' <summary>
    ''' Adds one song's page annotation images to the package, as ExportSelAnnots does for a list,
    ''' without progress reporting.
    ''' </summary>
    Public Sub exportIndividualAnnot(ByVal intSongID As Integer)
        Try
            If My.Computer.FileSystem.DirectoryExists(pBackupFolder & "\Pics") = False Then My.Computer.FileSystem.CreateDirectory(pBackupFolder & "\Pics")
            Using vdbCon As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                Dim vdbCmd As New VistaDBCommand

                vdbCon.Open()
                vdbCmd.Connection = vdbCon
                vdbCmd.CommandType = System.Data.CommandType.Text

                Dim thisFile As String
                Try
                    'export all the images
                    vdbCmd.CommandText = "Select distinct pageAnnotation from SongChordAnnots where SongID = " & intSongID
                    Dim vdbDataReader As VistaDBDataReader = vdbCmd.ExecuteReader
                    Using vdbPackage As Package = ZipPackage.Open(zipFunctions.curZipFile, FileMode.OpenOrCreate, FileAccess.ReadWrite)
                        While vdbDataReader.Read
                            Try
                                thisFile = vdbDataReader.GetString(0)
                                If My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\Annotations\" & thisFile) Then
                                    If My.Computer.FileSystem.DirectoryExists(backupFolder & "\Pics\Annotations") = False Then My.Computer.FileSystem.CreateDirectory(backupFolder & "\Pics\Annotations")
                                    If My.Computer.FileSystem.FileExists(GlobalVar.picFolder & "\Annotations\" & thisFile) Then
                                        zipFunctions.AddImageFileToZip(vdbPackage, GlobalVar.picFolder & "\Annotations\" & thisFile, "", "/Pics/Annotations")
                                    End If
                                End If
                            Catch
                            End Try
                        End While
                        Try
                            vdbPackage.Close()
                        Catch
                        End Try
                    End Using
                    vdbDataReader.Close()
                Catch ex As Exception
                    Throw
                End Try
            End Using
            pSaveValid = True
        Catch ex As Exception
            pcurError = ex.Message
            pSaveValid = False
        End Try
    End Sub

    ''' <summary>
    ''' Copies the picture and annotation files named in the ImportSongImages staging table, limited
    ''' to songs listed in ImportSongs, from backupFolder\Pics into GlobalVar.picFolder, and moves
    ''' the bar toward 80. The staging tables and the unpacked backup folder have to be in place
    ''' before the call. Each row's errors are swallowed, so a file that cannot be copied is skipped
    ''' and SaveValid still ends True.
    ''' </summary>
    Public Sub importSelPics(ByVal progBar As ProgressBar)
        Try
            If My.Computer.FileSystem.DirectoryExists(pBackupFolder) = False Then My.Computer.FileSystem.CreateDirectory(pBackupFolder)
            Using vdbcon As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                Dim curCmd As New VistaDBCommand
                vdbcon.Open()
                curCmd.Connection = vdbcon
                curCmd.CommandType = Data.CommandType.Text

                curCmd.CommandText = "select count(SongID) from ImportSongImages where SongID in(select distinct SongID from ImportSongs)"
                Dim thisPic, direc As String
                Dim pos As Integer
                Dim rowCount As Integer = 0
                ' Same progress sizing as ExportSelPics: a bar at 40 leaves 40 points for this
                ' method.
                Dim reserve As Integer = 80 - progBar.Value
                Dim intervals As Double
                Dim updVal As Double


                Dim thisReader As VistaDBDataReader = curCmd.ExecuteReader
                While thisReader.Read
                    rowCount = thisReader.GetInt32(0)
                End While
                thisReader.Close()
                If rowCount > 0 Then
                    intervals = reserve / rowCount
                    updVal = 0

                    curCmd.CommandText = "Select distinct ImgPath, imgAnnotation from ImportSongImages where SongID in(select distinct SongID from ImportSongs)"
                    thisReader = curCmd.ExecuteReader
                    While thisReader.Read
                        Try
                            thisPic = thisReader.GetString(0)
                            ' A path from the import data is used only if it resolves inside both
                            ' the picture folder and the backup Pics folder. A value such as
                            ' "..\x.png", or a rooted path, is skipped.
                            If IsWithinFolder(GlobalVar.picFolder, thisPic) AndAlso IsWithinFolder(pBackupFolder & "\Pics", thisPic) Then
                                ' Only the first folder level is created here: "Hymns\a.png" gives
                                ' pos 6 and direc "Hymns".
                                pos = InStr(thisPic, "\")
                                If pos > 0 Then
                                    'REM create the new directory
                                    direc = Mid$(thisPic, 1, pos - 1)
                                    If My.Computer.FileSystem.DirectoryExists(GlobalVar.picFolder & "\" & direc) = False Then My.Computer.FileSystem.CreateDirectory(GlobalVar.picFolder & "\" & direc)
                                End If
                                ' Looks for the file in the Pics subfolder, then in pics.
                                If My.Computer.FileSystem.FileExists(pBackupFolder & "\Pics\" & thisPic) Then
                                    ' CopyFile without an overwrite argument throws when the
                                    ' target already exists. The row's Catch then skips that
                                    ' picture, so files already in picFolder are kept.
                                    My.Computer.FileSystem.CopyFile(pBackupFolder & "\Pics\" & thisPic, GlobalVar.picFolder & "\" & thisPic)
                                ElseIf My.Computer.FileSystem.FileExists(pBackupFolder & "\pics\" & thisPic) Then
                                    My.Computer.FileSystem.CopyFile(pBackupFolder & "\pics\" & thisPic, GlobalVar.picFolder & "\" & thisPic)
                                End If
                            End If

                            updVal = updVal + intervals
                            If updVal >= 1 Then
                                ' The bar is capped at 100 as in ExportSelPics. DoEvents runs
                                ' whenever a step is due, even when the cap held the bar back.
                                If progBar.Value + CInt(updVal) <= 100 Then progBar.Value += CInt(updVal)
                                updVal = 0
                                Application.DoEvents()
                            End If

                            If Not thisReader.IsDBNull(1) Then
                                thisPic = thisReader.GetString(1)
                                ' Annotation files need the same two containment checks and must
                                ' exist under Pics\Annotations in the backup before they are
                                ' copied.
                                If IsWithinFolder(GlobalVar.picFolder & "\Annotations", thisPic) AndAlso IsWithinFolder(pBackupFolder & "\Pics\Annotations", thisPic) AndAlso My.Computer.FileSystem.FileExists(pBackupFolder & "\Pics\Annotations\" & thisPic) Then
                                    My.Computer.FileSystem.CopyFile(pBackupFolder & "\Pics\Annotations\" & thisPic, GlobalVar.picFolder & "\Annotations\" & thisPic)
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End While
                    thisReader.Close()
                End If
            End Using
            pSaveValid = True
        Catch ex As Exception
            pcurError = ex.Message
            pSaveValid = False
        End Try
    End Sub

    ''' <summary>
    ''' Copies the page annotation files named in ImportSongChordAnnots, for songs in ImportSongs,
    ''' from backupFolder\Pics\Annotations into picFolder\Annotations, and moves the bar from 80
    ''' toward 100. Missing files and failed copies are skipped per row, and SaveValid ends True.
    ''' </summary>
    Public Sub importSelAnnots(ByVal progBar As ProgressBar)
        Try
            If My.Computer.FileSystem.DirectoryExists(pBackupFolder) = False Then My.Computer.FileSystem.CreateDirectory(pBackupFolder)
            Using vdbcon As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                Dim curCmd As New VistaDBCommand
                vdbcon.Open()
                curCmd.Connection = vdbcon
                curCmd.CommandType = Data.CommandType.Text

                curCmd.CommandText = "select count(SongID) from ImportSongChordAnnots where SongID in(select distinct SongID from ImportSongs)"
                Dim thisPic As String
                Dim rowCount As Integer = 0
                progBar.Value = 80
                Dim reserve As Integer = 100 - progBar.Value
                Dim intervals As Double
                Dim updVal As Double


                Dim thisReader As VistaDBDataReader = curCmd.ExecuteReader
                While thisReader.Read
                    rowCount = thisReader.GetInt32(0)
                End While
                thisReader.Close()
                If rowCount > 0 Then
                    ' With 20 points and 40 rows, intervals is 0.5, so the bar moves one point
                    ' every second row.
                    intervals = reserve / rowCount
                    updVal = 0

                    curCmd.CommandText = "Select distinct pageAnnotation from ImportSongChordAnnots where SongID in(select distinct SongID from ImportSongs)"
                    thisReader = curCmd.ExecuteReader
                    While thisReader.Read
                        Try
                            thisPic = thisReader.GetString(0)
                            If My.Computer.FileSystem.DirectoryExists(pBackupFolder & "\Pics\Annotations") = False Then My.Computer.FileSystem.CreateDirectory(pBackupFolder & "\Pics\Annotations")
                            If IsWithinFolder(GlobalVar.picFolder & "\Annotations", thisPic) AndAlso IsWithinFolder(pBackupFolder & "\Pics\Annotations", thisPic) AndAlso My.Computer.FileSystem.FileExists(pBackupFolder & "\Pics\Annotations\" & thisPic) Then
                                My.Computer.FileSystem.CopyFile(pBackupFolder & "\Pics\Annotations\" & thisPic, GlobalVar.picFolder & "\Annotations\" & thisPic)
                            End If

                            updVal = updVal + intervals
                            If updVal >= 1 Then
                                progBar.Value += CInt(updVal)
                                updVal = 0
                                Application.DoEvents()
                            End If
                        Catch ex As Exception
                        End Try
                    End While
                    thisReader.Close()
                End If
            End Using
            pSaveValid = True
        Catch ex As Exception
            pcurError = ex.Message
            pSaveValid = False
        End Try
    End Sub


    ''' <summary>
    ''' Tells whether relPath, joined to baseFolder, still points inside baseFolder. GetFullPath
    ''' resolves "." and ".." first, and the base gets a trailing backslash so a sibling folder with
    ''' a longer name does not pass. For base "C:\B\Pics", "..\Pics2\x.png" becomes
    ''' "C:\B\Pics2\x.png", which does not start with "C:\B\Pics\". The comparison ignores case, and
    ''' any exception from an invalid path returns False.
    ''' </summary>
    Private Function IsWithinFolder(ByVal baseFolder As String, ByVal relPath As String) As Boolean
        Try
            Dim basePath As String = Path.GetFullPath(baseFolder & "\")
            Dim fullPath As String = Path.GetFullPath(baseFolder & "\" & relPath)
            Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    'this procedure uploads the xml files into an import directory
    Private Sub ReadXML(ByVal strxmlPath As String, ByVal objSQLConn As VistaDBConnection, ByVal strQuery As String)
        Dim thisXMLDataSet As New DataSet
        Dim thisDataSet As New DataSet("ImportSongs")
        thisXMLDataSet.ReadXml(strxmlPath)

        Dim dr As DataRow
        Dim nDR As DataRow
        Dim dt As DataTable
        Try
            Dim objSQLAdapt As New VistaDBDataAdapter(strQuery, objSQLConn)
            objSQLAdapt.Fill(thisDataSet, "ImportSongs")

            For Each dr In thisXMLDataSet.Tables(0).Rows
                dt = thisDataSet.Tables(0)
                nDR = dt.NewRow
                For x As Integer = 0 To dt.Columns.Count - 1
                    If x <= thisXMLDataSet.Tables(0).Columns.Count - 1 Then
                        nDR.Item(x) = dr(x)
                    End If
                Next
                dt.Rows.Add(nDR)
                dt = Nothing
                Dim commBuilder As New VistaDB.Provider.VistaDBCommandBuilder(objSQLAdapt)
                objSQLAdapt.Update(thisDataSet, "ImportSongs")
            Next
            pSaveValid = True
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
        End Try
    End Sub

    'this function creates additional guids where these have not been created
    Private Sub CreateImportSongGuids()
        Using objSQLConn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim updCmd As New VistaDBCommand
            Dim readCmd As New VistaDBCommand
            objSQLConn.Open()
            readCmd.Connection = objSQLConn
            readCmd.CommandType = CommandType.Text
            updCmd.Connection = objSQLConn
            updCmd.CommandType = CommandType.Text

            readCmd.CommandText = "Select SongID from ImportSongs where songGUID is null or songGUID = ''"
            Try
                Dim thisReader As VistaDBDataReader = readCmd.ExecuteReader
                Dim thisID As Integer
                Dim thisGuid As Guid
                While thisReader.Read
                    Try
                        thisID = thisReader.GetInt32(0)
                        thisGuid = System.Guid.NewGuid
                        updCmd.CommandText = "Update ImportSongs set songGUID = '" & thisGuid.ToString & "' where songID = " & thisID
                        updCmd.ExecuteNonQuery()
                    Catch

                    End Try
                End While
                thisReader.Close()
            Catch ex As Exception

            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Loads a playlist XML file into the ImportPlaylist staging table, which is emptied first. The
    ''' rest runs only if that delete succeeded. A file that cannot be read sets SaveValid to False.
    ''' A file that has no tables returns with SaveValid still True from the delete.
    ''' </summary>
    Public Sub ImportXMLPlaylist(ByVal strPath As String)
        Dim dsPlaylist As New DataSet
        Using vdbCon As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Try
                ' A failure to open the connection lands in the outer Catch, which also stops the
                ' rest of the method.
                vdbCon.Open()
                Try
                    Dim vdbCmd As New VistaDBCommand("Delete from ImportPlaylist")
                    vdbCmd.CommandType = CommandType.Text
                    vdbCmd.Connection = vdbCon
                    vdbCmd.ExecuteNonQuery()
                    pSaveValid = True
                Catch ex As Exception
                    pSaveValid = False
                    pcurError = ex.Message
                End Try
            Catch ex As Exception
                pSaveValid = False
                pcurError = ex.Message
            End Try
            vdbCon.Close()
        End Using
        If pSaveValid Then
            Dim dtPlaylist As DataTable
            'Create new DataTable and DataSource objects
            Try
                Dim dt As DataTable
                For Each dt In dsPlaylist.Tables
                    dt.BeginLoadData()
                Next

                dtPlaylist = New DataTable
                createPLSongCols(dtPlaylist)
                Try
                    ' InferSchema builds the tables from the XML content itself; a file written by
                    ' exportPL holds one table named Playlist. A read failure exits early with the
                    ' error recorded.
                    dsPlaylist.ReadXml(strPath, XmlReadMode.InferSchema)
                Catch ex As Exception
                    pSaveValid = False
                    pcurError = ex.Message
                    Exit Sub
                End Try
                If dsPlaylist.Tables.Count = 0 Then Exit Sub

                ' Only the first table in the file is imported; any other tables are ignored.
                dtPlaylist = dsPlaylist.Tables(0)

                For Each dt In dsPlaylist.Tables
                    dt.EndLoadData()
                Next
                ' A table with no rows is reported as an error, and nothing is inserted.
                If dtPlaylist.Rows.Count = 0 Then
                    pSaveValid = False
                    pcurError = "No records in the import file!"
                Else
                    Dim vdbCon As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                    Using vdbCon
                        Try
                            Dim strSelect As String = "SELECT * from ImportPlaylist"
                            Dim vdbDataAdapter As VistaDBDataAdapter
                            vdbDataAdapter = New VistaDBDataAdapter(strSelect, vdbCon)
                            ' The staging table was emptied at the start, so this Fill mainly
                            ' gives NewPlaylist the column layout of ImportPlaylist, next to the
                            ' XML table in the same DataSet.
                            vdbDataAdapter.Fill(dsPlaylist, "NewPlaylist")
                            ' GETDATE() sets CreateDate on insert instead of taking it from the
                            ' file. Every other column comes from the inserted row through each
                            ' parameter's SourceColumn.
                            Dim NewCmd As New VistaDBCommand("Insert Into ImportPlaylist(PLID, SongID, SongKey, UseImage, Notes, FSize, ImgToPage, " & _
                                                             "CreateDate, LyricsFile, DefaultDisplay, SongType, Background, posn, " & _
                                                             "PowerPointPath, SongFile, keyFlat, Title, TransVal, PLName, CapoKey, DisplayCapo, " & _
                                                             "TopicList, Bibleref, SBSong, MaintDate, SongGUID, publisherID, PMboxID) values(@PLID, @SongID, @SongKey, @UseImage, @Notes, @FSize, @ImgToPage, " & _
                                                             "GETDATE(), @LyricsFile, @DefaultDisplay, @SongType, @Background, @posn, " & _
                                                             "@PowerPointPath, @SongFile, @keyFlat, @Title, @TransVal, @PLName, @CapoKey, @DisplayCapo, " & _
                                                             "@TopicList, @Bibleref, @SBSong, @MaintDate, @songGUID, @publisherID, @PMboxID)", vdbCon)
                            With NewCmd
                                .Parameters.Add("@PLID", VistaDBType.Int, 4, "PLID")
                                .Parameters.Add("@SongID", VistaDBType.Int, 4, "SongID")
                                .Parameters.Add("@SongKey", VistaDBType.VarChar, 50, "SongKey")
                                .Parameters.Add("@UseImage", VistaDBType.Bit, 1, "UseImage")
                                .Parameters.Add("@Notes", VistaDBType.VarChar, 500, "Notes")
                                .Parameters.Add("@FSize", VistaDBType.Int, 4, "FSize")
                                .Parameters.Add("@ImgToPage", VistaDBType.Int, 4, "ImgToPage")
                                .Parameters.Add("@LyricsFile", VistaDBType.Text).SourceColumn = "LyricsFile"
                                .Parameters.Add("@DefaultDisplay", VistaDBType.Int, 4, "DefaultDisplay")
                                .Parameters.Add("@SongType", VistaDBType.Int, 4, "SongType")
                                .Parameters.Add("@Background", VistaDBType.VarChar, 50, "Background")
                                .Parameters.Add("@Posn", VistaDBType.Int, 4, "Posn")
                                .Parameters.Add("@PowerPointPath", VistaDBType.VarChar, 500, "PowerPointPath")
                                .Parameters.Add("@SongFile", VistaDBType.Text).SourceColumn = "SongFile"
                                .Parameters.Add("@keyFlat", VistaDBType.Bit, 1, "keyFlat")
                                .Parameters.Add("@Title", VistaDBType.VarChar, 50, "Title")
                                .Parameters.Add("@TransVal", VistaDBType.Int, 4, "TransVal")
                                .Parameters.Add("@PLName", VistaDBType.VarChar, 30, "PLName")
                                .Parameters.Add("@CapoKey", VistaDBType.VarChar, 50, "CapoKey")
                                .Parameters.Add("@DisplayCapo", VistaDBType.Bit, 1, "DisplayCapo")
                                .Parameters.Add("@TopicList", VistaDBType.VarChar, 500, "TopicList")
                                .Parameters.Add("@Bibleref", VistaDBType.VarChar).SourceColumn = "Bibleref"
                                .Parameters.Add("@SBSong", VistaDBType.Bit, 1, "SBSong")
                                ' @MaintDate is bound to the row's MaintDate column.
                                .Parameters.Add("@MaintDate", VistaDBType.DateTime).SourceColumn = "MaintDate"
                                .Parameters.Add("@songGUID", VistaDBType.VarChar, 50, "songGUID")
                                .Parameters.Add("@publisherID", VistaDBType.Int, 4, "publisherID")
                                .Parameters.Add("@PMboxID", VistaDBType.Int, 4, "PMboxID")
                                vdbDataAdapter.InsertCommand = NewCmd
                            End With


                            Dim dtChangedTitles As DataTable = New DataTable
                            Dim changes As DataTable = dsPlaylist.Tables("NewPlaylist")
                            ' Merge copies the XML rows into NewPlaylist. With
                            ' MissingSchemaAction.Ignore, XML columns that ImportPlaylist lacks
                            ' are dropped instead of added.
                            changes.Merge(dtPlaylist, True, MissingSchemaAction.Ignore)
                            ' Test for changes and adjust the row state of 
                            ' rows that had RowState changed by the Merge method.
                            Dim ds As DataTable = changes.GetChanges(DataRowState.Added)

                            ' GetChanges returns Nothing when no row is in Added state. In that
                            ' case nothing is inserted and SaveValid keeps the True it got from
                            ' the delete.
                            If ds IsNot Nothing Then
                                ' Update runs the InsertCommand once for each Added row.
                                vdbDataAdapter.Update(ds)
                                dsPlaylist.AcceptChanges()
                                pSaveValid = True
                            End If
                            vdbCon.Close()
                        Catch ex As Exception
                            pSaveValid = False
                            pcurError = ex.Message
                        End Try
                    End Using
                End If
            Catch ex As Exception
                pSaveValid = False
                pcurError = ex.Message
            End Try
        End If
    End Sub

    Public Sub ImportAllPlaylists()
        Using vdbCon As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Try
                vdbCon.Open()
                Try
                    Dim vdbCmd As New VistaDBCommand
                    vdbCmd.CommandText = "delete from ImportPlaylist where songGUID NOT in(Select songs.songGUID from Songs); " & _
                                         "UPDATE ImportPlaylist set ImportPlaylist.SongID = Songs.SongID from Songs INNER JOIN ImportPlaylist on ImportPlaylist.songGUID = Songs.songGUID"
                    vdbCmd.CommandType = CommandType.Text
                    vdbCmd.Connection = vdbCon
                    Dim intCount As Integer = vdbCmd.ExecuteNonQuery()
                    If intCount > 0 Then
                        pSaveValid = True
                        vdbCmd.CommandText = "INSERT INTO Playlists(PLName, CreateDate, MaintDate) Select DISTINCT PLName, GETDATE(), GETDATE() from ImportPlaylist; " & _
                            "SET @Identity = @@IDENTITY;"
                        ' Create a Parameter that allows us to get the ID of the newly created table
                        vdbCmd.Parameters.Add("@Identity", VistaDBType.Int)
                        vdbCmd.Parameters("@Identity").Direction = ParameterDirection.Output

                        intCount = vdbCmd.ExecuteNonQuery()
                        If intCount > 0 Then
                            ' @@IDENTITY holds the last identity value created on this connection.
                            ' With several distinct names in the staging table, it is the ID of
                            ' the last Playlists row inserted.
                            Dim newPLID As Integer = CInt(vdbCmd.Parameters("@Identity").Value)
                            If newPLID > 0 Then
                                Dim newCmd As New VistaDBCommand
                                newCmd.Connection = vdbCon
                                newCmd.CommandType = Data.CommandType.Text

                                ' Only staging rows whose PLName equals the name of Playlists row
                                ' newPLID are copied. CreateDate is set to the current date, while
                                ' MaintDate comes from the staging row.
                                newCmd.CommandText = "INSERT INTO PlaylistDetails(PLID, SongID, SongKey, UseImage, Notes, FSize, ImgtoPage, " & _
                                                    "CreateDate, LyricsFile, DefaultDisplay, SongType, Background, posn, " & _
                                                    "PowerPointPath, SongFile, keyFlat, Title, TransVal, CapoKey, DisplayCapo, " & _
                                                     "TopicList, Bibleref, SBSong, MaintDate, songGUID, publisherID, PMBoxID) " & _
                                                    "SELECT distinct Playlists.PLID, SongID, SongKey, UseImage, Notes, FSize, ImgtoPage, " & _
                                                    "GETDATE(), LyricsFile, DefaultDisplay, SongType, Background, posn, " & _
                                                    "PowerPointPath, SongFile, keyFlat, Title, TransVal, CapoKey, DisplayCapo, " & _
                                                    "TopicList, Bibleref, SBSong, ImportPlaylist.MaintDate, songGUID, publisherID, PMboxID " & _
                                                    "FROM ImportPlaylist, Playlists  where Playlists.PLID = " & newPLID & _
                                                    " and Playlists.PLName = ImportPlaylist.PLName"
                                intCount = newCmd.ExecuteNonQuery()
                            End If
                        End If
                        ' A zero count from the Playlists insert or from the detail insert marks
                        ' the import as failed; curError is not set on this path.
                        If intCount = 0 Then
                            pSaveValid = False
                        End If
                    End If
                Catch ex As Exception
                    pSaveValid = False
                    pcurError = ex.Message
                End Try
            Catch ex As Exception
                ' Only a failure to open the connection reaches the user. Errors from the
                ' statements set SaveValid and curError in the inner Catch.
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Gives a playlist DataTable 28 typed columns whose names and order follow the column list
    ''' that ImportXMLPlaylist inserts into ImportPlaylist. Adding a column name that dt already has
    ''' throws DuplicateNameException, so dt must not hold any of these columns yet.
    ''' </summary>
    Private Sub createPLSongCols(ByVal dt As DataTable)
        'The following are the columns where we will create a data table to import into
        Dim dccID As New DataColumn("PLID")
        dccID.DataType = GetType(System.Int32)
        dt.Columns.Add(dccID)
        Dim dccSongID As New DataColumn("SongID")
        dccSongID.DataType = GetType(System.Int32)
        dt.Columns.Add(dccSongID)
        Dim dccKey As New DataColumn("SongKey")
        dccKey.DataType = GetType(System.String)
        dt.Columns.Add(dccKey)
        Dim dccImgBack As New DataColumn("UseImage")
        dccImgBack.DataType = GetType(System.Boolean)
        dt.Columns.Add(dccImgBack)
        Dim dccNotes As New DataColumn("Notes")
        dccNotes.DataType = GetType(System.String)
        dt.Columns.Add(dccNotes)
        Dim dccSize As New DataColumn("FSize")
        dccSize.DataType = GetType(System.Int32)
        dt.Columns.Add(dccSize)
        Dim dccImgToPage As New DataColumn("ImgToPage")
        dccImgToPage.DataType = GetType(System.Int32)
        dt.Columns.Add(dccImgToPage)
        Dim dccCreate As New DataColumn("CreateDate")
        dccCreate.DataType = GetType(System.DateTime)
        dt.Columns.Add(dccCreate)
        Dim dccLyric As New DataColumn("LyricsFile")
        dccLyric.DataType = GetType(System.String)
        dt.Columns.Add(dccLyric)
        Dim dccDefDispl As New DataColumn("DefaultDisplay")
        dccDefDispl.DataType = GetType(System.Int32)
        dt.Columns.Add(dccDefDispl)
        Dim dccType As New DataColumn("SongType")
        dccType.DataType = GetType(System.Int32)
        dt.Columns.Add(dccType)
        Dim dccBack As New DataColumn("Background")
        dccBack.DataType = GetType(System.String)
        dt.Columns.Add(dccBack)
        Dim dccPosn As New DataColumn("Posn")
        dccPosn.DataType = GetType(System.Int32)
        dt.Columns.Add(dccPosn)
        Dim dccPPT As New DataColumn("PowerPointPath")
        dccPPT.DataType = GetType(System.String)
        dt.Columns.Add(dccPPT)
        Dim dccSF As New DataColumn("SongFile")
        dccSF.DataType = GetType(System.String)
        dt.Columns.Add(dccSF)
        Dim dccKF As New DataColumn("keyFlat")
        dccKF.DataType = GetType(System.Boolean)
        dt.Columns.Add(dccKF)
        Dim dccTitle As New DataColumn("Title")
        dccTitle.DataType = GetType(System.String)
        dt.Columns.Add(dccTitle)
        Dim dccTrans As New DataColumn("TransVal")
        dccTrans.DataType = GetType(System.Int32)
        dt.Columns.Add(dccTrans)
        Dim dccPLName As New DataColumn("PLName")
        dccPLName.DataType = GetType(System.String)
        dt.Columns.Add(dccPLName)
        Dim dccCapoKey As New DataColumn("CapoKey")
        dccCapoKey.DataType = GetType(System.String)
        dt.Columns.Add(dccCapoKey)
        Dim dccDispCapo As New DataColumn("DisplayCapo")
        dccDispCapo.DataType = GetType(System.Boolean)
        dt.Columns.Add(dccDispCapo)
        Dim dccTopicList As New DataColumn("TopicList")
        dccTopicList.DataType = GetType(System.String)
        dt.Columns.Add(dccTopicList)
        Dim dccBibleRef As New DataColumn("Bibleref")
        dccBibleRef.DataType = GetType(System.String)
        dt.Columns.Add(dccBibleRef)
        Dim dccSBSong As New DataColumn("SBSong")
        dccSBSong.DataType = GetType(System.Boolean)
        dt.Columns.Add(dccSBSong)
        Dim dccMaint As New DataColumn("MaintDate")
        dccMaint.DataType = GetType(System.DateTime)
        dt.Columns.Add(dccMaint)
        Dim dccSongGUID As New DataColumn("songGUID")
        dccSongGUID.DataType = GetType(System.String)
        dt.Columns.Add(dccSongGUID)
        Dim dccPubID As New DataColumn("publisherID")
        dccPubID.DataType = GetType(System.Int32)
        dt.Columns.Add(dccPubID)
        Dim dccMailboxID As New DataColumn("PMBoxID")
        dccMailboxID.DataType = GetType(System.Int32)
        dt.Columns.Add(dccMailboxID)
    End Sub

    ''' <summary>
    ''' Writes one playlist, with its name taken from Playlists, to XML as table Playlist. Query
    ''' and write errors set SaveValid to False and fill curError, and a playlist with no rows still
    ''' writes a file.
    ''' </summary>
    Public Sub exportPL(ByVal intPL As Integer, ByVal strxmlPath As String)
        Dim strSelect As String
        Using vdbCon As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            Dim vdbDataAdapter As VistaDBDataAdapter
            Dim thisDataSet As DataSet
            Try
                ' Selects the same 28 columns in the order ImportXMLPlaylist inserts them, with
                ' PLName taken from Playlists. intPL is an Integer, so the query text holds only a
                ' number.
                strSelect = "Select PlaylistDetails.PLID, SongID, SongKey, UseImage, Notes, FSize, ImgToPage, " &
                                "PlaylistDetails.CreateDate, LyricsFile, DefaultDisplay, SongType, Background, posn, " &
                                "PowerPointPath, SongFile, keyFlat, Title, TransVal, Playlists.PLName, CapoKey, DisplayCapo, TopicList, " &
                                "Bibleref, SBSong, playlistdetails.MaintDate, songGUID, publisherID, PMboxID " &
                                "From PlaylistDetails INNER JOIN Playlists on PlaylistDetails.PLID = Playlists.PLID " &
                                "Where Playlists.PLID = " & intPL
                vdbDataAdapter = New VistaDBDataAdapter(strSelect, vdbCon)
                thisDataSet = New DataSet
                ' The table name Playlist becomes the element name of each row in the written XML.
                vdbDataAdapter.Fill(thisDataSet, "Playlist")
                WriteXmlToFile(thisDataSet, strxmlPath)
            Catch ex As Exception
                pSaveValid = False
                pcurError = ex.Message
            End Try
            vdbCon.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Reads backupFolder\Data\SongTitles.xml into a DataTable. The two typed columns prepared
    ''' first are returned only if reading fails; after a successful read, the result is the file's
    ''' first table with its inferred schema. A file with no tables makes Tables(0) throw, so
    ''' curError ends up holding the exception message rather than the message set just before it.
    ''' </summary>
    Public Function XMLSongTitlesdt() As DataTable
        Dim dsSongTitles As New System.Data.DataSet
        Dim dtSongTitles As New DataTable
        Try
            Dim dccSongid As New DataColumn("SongID")
            dccSongid.DataType = GetType(System.Int32)
            dtSongTitles.Columns.Add(dccSongid)
            Dim dccTitle As New DataColumn("Title")
            dccTitle.DataType = GetType(System.String)
            dtSongTitles.Columns.Add(dccTitle)
            dsSongTitles.ReadXml(backupFolder & "\Data\SongTitles.xml", System.Data.XmlReadMode.InferSchema)
            If dsSongTitles.Tables.Count = 0 Then
                pSaveValid = False
                pcurError = "No titles can be found in the import folder"
            End If
            dtSongTitles = dsSongTitles.Tables(0)
            ' A file that has a table but no rows is flagged as failed, yet that empty table is
            ' still returned.
            If dtSongTitles.Rows.Count = 0 Then
                pSaveValid = False
                pcurError = "No titles can be found in the import folder"
            End If
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
        End Try
        Return dtSongTitles
    End Function

    ''' <summary>
    ''' Reads SongImages.xml into a DataTable. When the file has no tables or cannot be read, the
    ''' prepared columns, which match the SongImages export query, are returned instead. ExportSongs
    ''' writes no file when that query has no rows; ReadXml then throws, SaveValid goes False and
    ''' the empty prepared table comes back.
    ''' </summary>
    Public Function XMLSongImagesdt() As System.Data.DataTable
        Dim dsSongImages As New System.Data.DataSet
        Dim dtSongImages As New System.Data.DataTable
        Try
            Dim dccSongid As New System.Data.DataColumn("SongID") With {.DataType = GetType(System.Int32)}
            dtSongImages.Columns.Add(dccSongid)
            Dim dccImgPath As New System.Data.DataColumn("ImgPath")
            dccImgPath.DataType = GetType(System.String)
            dtSongImages.Columns.Add(dccImgPath)
            Dim dccImgpos As New System.Data.DataColumn("Posn")
            dccImgpos.DataType = GetType(System.Int32)
            dtSongImages.Columns.Add(dccImgpos)
            Dim dccImgAnnot As New System.Data.DataColumn("imgAnnotation")
            dccImgAnnot.DataType = GetType(System.String)
            dtSongImages.Columns.Add(dccImgAnnot)
            Dim dccJmpMark As New System.Data.DataColumn("JumpMark")
            dccJmpMark.DataType = GetType(System.String)
            dtSongImages.Columns.Add(dccJmpMark)
            Dim dccJmpMarkType As New System.Data.DataColumn("jumpMarkType")
            dccJmpMarkType.DataType = GetType(System.Int32)
            dtSongImages.Columns.Add(dccJmpMarkType)
            Dim dccMusicKey As New System.Data.DataColumn("musicKey")
            dccMusicKey.DataType = GetType(System.String)
            dtSongImages.Columns.Add(dccMusicKey)

            Dim dccPartID As New System.Data.DataColumn("PartID")
            dccPartID.DataType = GetType(System.Int32)
            dtSongImages.Columns.Add(dccPartID)
            Dim dccPartName As New System.Data.DataColumn("PartName")
            dccPartName.DataType = GetType(System.String)
            dtSongImages.Columns.Add(dccPartName)

            dsSongImages.ReadXml(backupFolder & "\Data\SongImages.xml", System.Data.XmlReadMode.InferSchema)
            If dsSongImages.Tables.Count > 0 Then dtSongImages = dsSongImages.Tables(0)
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
        End Try
        Return dtSongImages
    End Function

    ''' <summary>
    ''' Reads ChordAnnotations.xml in the same way, with SongID, pageNo and pageAnnotation as the
    ''' fallback columns.
    ''' </summary>
    Public Function XMLSongAnnotsdt() As System.Data.DataTable
        Dim dsSongAnnots As New System.Data.DataSet
        Dim dtSongAnnots As New System.Data.DataTable
        Try
            Dim dccSongid As New System.Data.DataColumn("SongID")
            dccSongid.DataType = GetType(System.Int32)
            dtSongAnnots.Columns.Add(dccSongid)
            Dim dccpgNo As New System.Data.DataColumn("pageNo")
            dccpgNo.DataType = GetType(System.Int32)
            dtSongAnnots.Columns.Add(dccpgNo)
            Dim dccAnnots As New System.Data.DataColumn("pageAnnotation")
            dccAnnots.DataType = GetType(System.String)
            dtSongAnnots.Columns.Add(dccAnnots)

            dsSongAnnots.ReadXml(backupFolder & "\Data\ChordAnnotations.xml", System.Data.XmlReadMode.InferSchema)
            If dsSongAnnots.Tables.Count > 0 Then dtSongAnnots = dsSongAnnots.Tables(0)
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
        End Try
        Return dtSongAnnots
    End Function

    ''' <summary>
    ''' Reads SongAuthors.xml. The fallback columns match the SongID, Surname and Forename rows that
    ''' ExportSongs selects, and they are returned empty when the file is missing or has no tables.
    ''' </summary>
    Public Function XMLSongAuthors() As DataTable
        Dim dsSongAuthors As New System.Data.DataSet
        Dim dtSongAuthors As New DataTable
        Try
            Dim dt As DataTable
            For Each dt In dsSongAuthors.Tables
                dt.BeginLoadData()
            Next

            Dim dccSongid As New DataColumn("SongID")
            dccSongid.DataType = GetType(System.Int32)
            dtSongAuthors.Columns.Add(dccSongid)
            Dim dccSurname As New DataColumn("Surname")
            dccSurname.DataType = GetType(System.String)
            dtSongAuthors.Columns.Add(dccSurname)
            Dim dccForename As New DataColumn("Forename")
            dccForename.DataType = GetType(System.String)
            dtSongAuthors.Columns.Add(dccForename)

            dsSongAuthors.ReadXml(backupFolder & "\Data\SongAuthors.xml", System.Data.XmlReadMode.InferSchema)
            For Each dt In dsSongAuthors.Tables
                dt.EndLoadData()
            Next
            If dsSongAuthors.Tables.Count > 0 Then dtSongAuthors = dsSongAuthors.Tables(0)
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
        End Try
        Return dtSongAuthors
    End Function

    ''' <summary>
    ''' Reads SongTopics.xml and falls back to an empty SongID and Topic table. SaveValid goes False
    ''' only when reading throws, not when the file simply has no tables.
    ''' </summary>
    Public Function XMLSongTopicsdt() As DataTable
        Dim dsSongTopics As New System.Data.DataSet
        Dim dtSongTopics As New DataTable
        Try
            Dim dt As DataTable
            For Each dt In dsSongTopics.Tables
                dt.BeginLoadData()
            Next
            Dim dccSongid As New DataColumn("SongID")
            dccSongid.DataType = GetType(System.Int32)
            dtSongTopics.Columns.Add(dccSongid)
            Dim dccTopic As New DataColumn("Topic")
            dccTopic.DataType = GetType(System.String)
            dtSongTopics.Columns.Add(dccTopic)

            dsSongTopics.ReadXml(backupFolder & "\Data\SongTopics.xml", System.Data.XmlReadMode.InferSchema)
            For Each dt In dsSongTopics.Tables
                dt.EndLoadData()
            Next
            If dsSongTopics.Tables.Count > 0 Then dtSongTopics = dsSongTopics.Tables(0)
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
        End Try
        Return dtSongTopics
    End Function

    ''' <summary>
    ''' Reads BibleRefs.xml, with BookID, SongID, Chapter, Verses, verseFrom and verseTo as the
    ''' fallback columns. ExportSongs writes the whole BibleLink table, so after a successful read
    ''' the columns are those of that table.
    ''' </summary>
    Public Function XMLSongBibleRefsdt() As DataTable
        Dim dsSongbibleRefs As New System.Data.DataSet
        Dim dtSongBibleRefs As New DataTable
        Try
            Dim dt As DataTable
            For Each dt In dsSongbibleRefs.Tables
                dt.BeginLoadData()
            Next
            Dim dccBookID As New DataColumn("BookID")
            dccBookID.DataType = GetType(System.Int32)
            dtSongBibleRefs.Columns.Add(dccBookID)
            Dim dccSongid As New DataColumn("SongID")
            dccSongid.DataType = GetType(System.Int32)
            dtSongBibleRefs.Columns.Add(dccSongid)
            Dim dccChapter As New DataColumn("Chapter")
            dccChapter.DataType = GetType(System.Int32)
            dtSongBibleRefs.Columns.Add(dccChapter)
            Dim dccVerses As New DataColumn("Verses")
            dccVerses.DataType = GetType(System.String)
            dtSongBibleRefs.Columns.Add(dccVerses)
            Dim dccVerseFrom As New DataColumn("verseFrom")
            dccVerseFrom.DataType = GetType(System.Int32)
            dtSongBibleRefs.Columns.Add(dccVerseFrom)
            Dim dccVerseTo As New DataColumn("verseTo")
            dccVerseTo.DataType = GetType(System.Int32)
            dtSongBibleRefs.Columns.Add(dccVerseTo)

            dsSongbibleRefs.ReadXml(backupFolder & "\Data\BibleRefs.xml", System.Data.XmlReadMode.InferSchema)
            For Each dt In dsSongbibleRefs.Tables
                dt.EndLoadData()
            Next
            If dsSongbibleRefs.Tables.Count > 0 Then dtSongBibleRefs = dsSongbibleRefs.Tables(0)
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
        End Try
        Return dtSongBibleRefs
    End Function

    ''' <summary>
    ''' Reads SongLibs.xml, with SongID, SongNo and BookName as the fallback columns. ExportSongs
    ''' writes the whole SongBook table, so after a successful read the columns are those of that
    ''' table.
    ''' </summary>
    Public Function XMLSongLibrariesdt() As DataTable
        Dim dstSongLibs As New System.Data.DataSet
        Dim dtsongLibs As New DataTable
        Try
            Dim dt As DataTable
            For Each dt In dstSongLibs.Tables
                dt.BeginLoadData()
            Next

            Dim dccSongid As New DataColumn("SongID")
            dccSongid.DataType = GetType(System.Int32)
            dtsongLibs.Columns.Add(dccSongid)
            Dim dccSongNo As New DataColumn("SongNo")
            dccSongNo.DataType = GetType(System.String)
            dtsongLibs.Columns.Add(dccSongNo)
            Dim dccBookName As New DataColumn("BookName")
            dccBookName.DataType = GetType(System.String)
            dtsongLibs.Columns.Add(dccBookName)

            dstSongLibs.ReadXml(backupFolder & "\Data\SongLibs.xml", System.Data.XmlReadMode.InferSchema)
            For Each dt In dstSongLibs.Tables
                dt.EndLoadData()
            Next
            If dstSongLibs.Tables.Count > 0 Then dtsongLibs = dstSongLibs.Tables(0)
        Catch ex As Exception
            pSaveValid = False
            pcurError = ex.Message
        End Try
        Return dtsongLibs
    End Function

End Class
