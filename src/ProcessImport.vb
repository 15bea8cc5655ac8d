' Imports songs from an import dataset into the local VistaDB song database on a BackgroundWorker,
' while the form shows progress and a running log. When the form is shown, loggedIn calls
' StartImport, which points mgr and drv at the first row of the first table in dsI and starts the
' worker. DoWork calls DownloadSongs once per row and then moves drvIndex and drv on to the next
' row. For each row, DownloadSongs checks for a duplicate by songGUID and gathers that song's
' tables, either from dsI when fromPMzip is set or from the import database. It then copies image
' and annotation files, brings in missing link icons, and calls InsertSong, which writes the song
' and all its linked rows in one transaction. Log text is gathered in strMessage under msgLock on
' the worker thread and moved into rtbPM4 by ProgressChanged on the UI thread; callers must set
' dsI, intOverwrite, fromvdb5, fromPMzip, impLibrary and, for zip imports, impXMLIO before the
' form is shown.
Imports System.IO
Imports System.ComponentModel
Imports VistaDB
Imports VistaDB.DDA
Imports VistaDB.Provider
Imports System.Windows

Public Class ProcessImport
    ''' <summary>
    ''' Hidden rich text box created in Load and reused by getrtf and getText to parse RTF strings;
    ''' it is never added to the form.
    ''' </summary>
    Dim rtbHidden As RichTextBoxPrintCtrl
    ''' <summary>
    ''' thisSongID is the SongID of the import row being processed, taken from drv; it filters every
    ''' per-song query in getImportds and every view in fillTable.
    ''' </summary>
    Dim thisSongID, thisPLID As Integer
    Dim errmessage As String
    ''' <summary>
    ''' mbSuccess is a shared result flag written by setparams, InsertSong and checkCancellation.
    ''' mbImgDownloaded starts True and is cleared by any failed file copy, which stops the insert
    ''' for that song. mbEdit chooses update rather than insert in InsertSong.
    ''' </summary>
    Dim mbSuccess As Boolean, mbImgDownloaded As Boolean = True, mbEdit As Boolean = False
    ''' <summary>
    ''' Local SongID of an existing song with the same songGUID, set by DuplicateDate and left at 0
    ''' when there is none; an edit updates this row and deletes its linked rows first.
    ''' </summary>
    Dim dupSongID As Integer
    ''' <summary>
    ''' Names the job DoWork runs for each row; StartImport sets it to "Download", the only value
    ''' DoWork handles.
    ''' </summary>
    Dim strThreadOp As String
    ''' <summary>
    ''' True from StartImport until the worker completes; FormClosing reads it to refuse a user
    ''' close mid-import.
    ''' </summary>
    Dim mbUpdating As Boolean = False
    ''' <summary>
    ''' Overwrite policy read by DownloadSongs: 0 skips duplicates, 1 replaces a duplicate only when
    ''' the imported MaintDate is later, 2 always replaces.
    ''' </summary>
    Public intOverwrite As Integer
    Dim mbUploaded As Boolean = False
    ''' <summary>
    ''' Current log line; AddtoMessage appends it to the shared buffer, and ProgressChanged also
    ''' shows the latest value in lblOperation.
    ''' </summary>
    Dim strRTBmessage As String = ""
    ''' <summary>
    ''' drv is the current import row, drvIndex its position in mgr, drvCount the row count, and mgr
    ''' the rows of the first table in dsI.
    ''' </summary>
    Dim drv As DataRow
    Dim drvIndex As Integer
    Dim drvCount As Integer
    Dim mgr As DataRowCollection
    ''' <summary>
    ''' Percentage passed to ReportProgress and shown in pbProcess; it is clamped to 100 in DoWork.
    ''' </summary>
    Dim intPerc As Integer = 0
    ''' <summary>
    ''' Set only by the Cancel button; the completion handler uses it to choose the "stopped"
    ''' message.
    ''' </summary>
    Dim mbCancelled As Boolean
    ''' <summary>
    ''' Set when at least one song was added or updated; the completion handler turns it into
    ''' gRefreshSongs.
    ''' </summary>
    Dim mbSongUpdated As Boolean
    Dim lastUpdateSong As String = ""
    Dim dsLocal As DataSet
    Dim strFilter As String = ""
    ''' <summary>
    ''' When True, InsertSong skips the chord annotation step for the song.
    ''' </summary>
    Dim mbPublisherSong As Boolean
    Dim dtCreateDate As Date
    Dim visibleRows As Integer = 0
    ''' <summary>
    ''' Log text waiting to be shown, written on the worker thread and drained on the UI thread;
    ''' every access goes through msgLock.
    ''' </summary>
    Dim strMessage As String = ""
    ''' <summary>
    ''' Guards strMessage so that an append by AddtoMessage cannot interleave with the
    ''' read-and-clear in ProgressChanged.
    ''' </summary>
    Private ReadOnly msgLock As New Object
    ''' <summary>
    ''' Running fractional progress so rounding does not build up: with 3 songs each step adds
    ''' 33.33, and after the third dblPerc is 100.0, so intPerc is 100, whereas adding the integer
    ''' 33 each time would end at 99.
    ''' </summary>
    Dim dblPerc As Double = 0.0
    Dim strPLSongs As String
    Dim mbConnectionError As Boolean = False
    ''' <summary>
    ''' Set when UpdateSongLibraries reports a library change; the completion handler then reloads
    ''' the libraries and rebuilds the library menu.
    ''' </summary>
    Dim mbLibUpdate As Boolean = False
    ''' <summary>
    ''' Music key of the song being written; setparams sets it and InsertSong later passes it to
    ''' UpdateImages, so setparams must run first.
    ''' </summary>
    Dim curMusicKey As String = ""
    ''' <summary>
    ''' Comma-separated icon GUIDs that downloadIcons could not bring into the local LinkIcons table
    ''' for the current song; passed on to UpdateSongLinks.
    ''' </summary>
    Dim missingIconGUIDs As String = "", uploadedIconGUIDs As String = ""
    Dim notUploadedIconGuids As String = ""
    ''' <summary>
    ''' Import dataset. Its first table drives the loop, and in zip mode its other tables supply
    ''' each song's rows, filtered by SongID.
    ''' </summary>
    Public dsI As DataSet
    Public fromvdb5 As Boolean = False        'external setting
    Public frmCaller As String            'external setting
    Dim thisSongGUID As String = ""
    Public impLibrary As String = ""    'external setting - library to which songs are added - if empty no change to libraries
    ''' <summary>
    ''' Progress text of the form "n of m: title", shown in lblimpdetail on each progress report.
    ''' </summary>
    Dim strsongreport As String = ""
    ''' <summary>
    ''' Count of songs inserted or updated successfully, shown when the run completes.
    ''' </summary>
    Dim intCount As Integer = 0
    Public fromPMzip As Boolean = False   'external setting - flavour of import taken out import directory
    ''' <summary>
    ''' Supplies backupFolder, the root that image and annotation files are copied from when
    ''' fromPMzip is set.
    ''' </summary>
    Public impXMLIO As xmlIO


    ''' <summary>
    ''' Only a close by the user is blocked; closes for other reasons, such as Windows shutdown, go
    ''' ahead even during an import.
    ''' </summary>
    Private Sub ProcessImport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'do not close in middle of download
        If e.CloseReason = CloseReason.UserClosing AndAlso mbUpdating Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Resets the box filters and builds the hidden rich text box used for RTF conversion.
    ''' </summary>
    Private Sub ProcessImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdlBox.intBoxFilter = 0    'ensure defaults
        mdlBox.intPCFilter = 0    'ensure defaults

        rtbHidden = New RichTextBoxPrintCtrl()
        btnAllSongs.Text = LanguageStrings.getLangString("Open all Songs")

        Dim rtb As RichTextBoxPrintCtrl = rtbHidden    'nessecary to make WordWrap effective whilst invisible
        With rtb
            .Visible = False
            .WordWrap = False
            .Width = 5000
            .Height = 2000
        End With

    End Sub
    ''' <summary>
    ''' Prepares the progress panel, keeping Cancel and the progress bar hidden until
    ''' GoBackgroundWorker shows them. DoEvents paints the "Loading" label before StartImport
    ''' begins.
    ''' </summary>
    Public Sub loggedIn()
        pnlProgess.Visible = True
        lblOperation.Text = LanguageStrings.getLangMessage("Loading, please wait ...")
        btnCancel.Visible = False
        pbProcess.Visible = False
        Application.DoEvents()
        mbConnectionError = False
        StartImport()
    End Sub

    ''' <summary>
    ''' Inserts or updates the first Song row of ds and returns a message for the log. It relies on
    ''' mbEdit and dupSongID as the last duplicate check left them, and returns "Not found" when the
    ''' Song table is empty or any exception's message on failure.
    ''' </summary>
    Private Function AddSong(ds As DataSet) As String
        Dim dr As DataRow
        Try
            If ds.Tables("Song").Rows.Count > 0 Then
                dr = ds.Tables("Song").Rows(0)

                If InsertSong(dr, ds, gUserID) Then
                    Return LanguageStrings.getLangMessage("Song added: ") & dr("DefaultTitle")
                Else
                    Return errmessage & dr("DefaultTitle")
                End If
            End If

            Return "Not found"


        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Private Function getImportIconDS(thisIconGuids As String) As DataSet
        Try
            Dim ds As New DataSet

            Using vcon As New VistaDBConnection(GlobalVar.importcon.curConString)
                vcon.Open()
                Dim vdw As New VistaDB.Provider.VistaDBDataAdapter
                Dim vcmd As New VistaDBCommand
                vcmd.Connection = vcon
                vcmd.CommandType = CommandType.Text

                'select via iconID in server
                Dim guidList As String() = Split(thisIconGuids, "','")
                Dim paramNames As New List(Of String)
                For i As Integer = 0 To guidList.Length - 1
                    paramNames.Add("@iconGUID" & i)
                    vcmd.Parameters.AddWithValue("@iconGUID" & i, guidList(i))
                Next
                vcmd.CommandText =
                    "Select LinkIcon, iconGUID, defaultName, defaultURL, canAssign from LinkIcons where iconGUID IN(" & String.Join(",", paramNames) & ")"
                vdw.SelectCommand = vcmd
                vdw.Fill(ds, "LinkIcons")
                vcon.Close()
                Return ds
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' For each SongLinks row, counts local LinkIcons with the same iconGUID and gathers the absent
    ''' GUIDs into a comma list. It fetches those from the import database and inserts each one
    ''' locally. Returns the comma list of GUIDs that could not be brought in, which is empty when
    ''' all icons are already present or were inserted.
    ''' </summary>
    Private Function downloadIcons(dt As DataTable) As String
        Dim iconGuid As String = ""
        Dim missingList As String = ""
        Dim notDownloaded As String = ""
        Using mcon As New VistaDB.Provider.VistaDBConnection(GlobalVar.dbConnections.curConString)
            Try
                mcon.Open()
                Dim mcmd As VistaDB.Provider.VistaDBCommand = mcon.CreateCommand()
                mcmd.CommandType = CommandType.Text
                ' Clears the shared field here; the result is stored back into it by the caller in
                ' DownloadSongs.
                missingIconGUIDs = ""
                For Each row As DataRow In dt.Rows
                    iconGuid = row("iconGUID")
                    mcmd.CommandText = "Select count(iconID) from LinkIcons where iconGUID = @iconGUID"
                    mcmd.Parameters.Clear()
                    mcmd.Parameters.AddWithValue("@iconGUID", iconGuid)
                    ' ExecuteScalar's count is turned into a string and then converted implicitly
                    ' to Integer; 0 means the icon is not yet local.
                    Dim iImport As Integer = mcmd.ExecuteScalar.ToString
                    If iImport = 0 Then
                        If missingList = "" Then
                            missingList = iconGuid
                        Else
                            missingList = missingList + "," + iconGuid
                        End If
                    End If
                Next
                If missingList <> "" Then
                    'Download missing icons
                    Dim dsi As DataSet = getImportIconDS(Replace(missingList, ",", "','"))
                    If dsi Is Nothing Then
                        notDownloaded = missingList
                    Else
                        Try
                            If (dsi.Tables("LinkIcons").Rows.Count > 0) Then

                                For Each dr As DataRow In dsi.Tables("LinkIcons").Rows
                                    Try
                                        ' iconID 0 with action "insert" asks spLinkIconUpdated to
                                        ' add a new local row; the indexes of dr follow the column
                                        ' order of the select in getImportIconDS (LinkIcon,
                                        ' iconGUID, defaultName, defaultURL, canAssign).
                                        Dim iA As LinkIcon = New LinkIcon
                                        With iA
                                            .iconID = 0
                                            .ImageBytes = CType(dr(0), Byte())
                                            .iconGUID = dr(1)
                                            .canAssignIcon = dr(4)
                                            .DefaultName = dr(2)
                                            .DefaultURL = dr(3)
                                        End With


                                        ' A False result or an exception adds this icon's GUID to
                                        ' the failure list, and the loop goes on to the next icon.
                                        If iA.spLinkIconUpdated("insert") = False Then
                                            If notDownloaded = "" Then
                                                notDownloaded = dr(1)
                                            Else
                                                notDownloaded = notDownloaded & "," & dr(1)
                                            End If
                                        End If

                                    Catch ex As Exception
                                        If notDownloaded = "" Then
                                            notDownloaded = dr(1)
                                        Else
                                            notDownloaded = notDownloaded & "," & dr(1)
                                        End If
                                    End Try
                                Next
                            Else
                                ' None of the missing GUIDs exist in the import database, so all
                                ' of them are reported as not brought in.
                                notDownloaded = missingList
                            End If

                        Catch ex2 As Exception

                        End Try
                    End If
                End If

            Catch ex As Exception
            End Try
            mcon.Close()
        End Using
        Return notDownloaded
    End Function

    Private Function InsertSong(dr As DataRow, ds As DataSet, intUserID As Integer) As Boolean

        Dim ires As Integer
        Dim iSongID As Integer = 0
        ' Reset because mbSuccess is a shared field that setparams also writes.
        mbSuccess = False
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)

            Try
                con.Open()
                Dim comm As VistaDBCommand = con.CreateCommand()
                Dim trans1 As VistaDBTransaction = con.BeginTransaction()
                Try
                    If mbEdit Then     'update existing title on default  table

                        comm.CommandText = "UpdateSong"
                        comm.CommandType = CommandType.StoredProcedure
                        comm.Transaction = trans1
                        With comm
                            .Parameters.Clear()
                            .Parameters.Add("@SongID", VistaDBType.BigInt)
                            ' addAllparams declares the procedure parameters and setparams fills
                            ' them by name, so both must agree on the parameter set.
                            mbSuccess = GlobalVar.dbConnections.addAllparams(comm)
                            If mbSuccess Then
                                .Parameters("@SongID").Value = dupSongID

                                setparams(comm, dr)
                                Try
                                    ires = .ExecuteNonQuery()      'update Song table
                                Catch exa As Exception
                                    ires = 0
                                End Try
                                If ires = 0 Then     'SP doesn't exist, so drop and recreate
                                    ' The script from setUpdateSongSP runs on the same connection,
                                    ' and the update is retried once; a second result of 0 leaves
                                    ' ires at 0 and skips the link steps.
                                    Dim mcmd As New VistaDBCommand(GlobalVar.dbConnections.setUpdateSongSP, con)
                                    mcmd.ExecuteNonQuery()
                                    ires = .ExecuteNonQuery()   'and try again
                                End If
                            Else
                                gMsgResult = GlobalVar.ShowMessageBox(dbConnections.ErrorMessage, LanguageStrings.getLangMessage("Error"), "OK", "")

                            End If
                        End With
                    Else    'insert - get last added id
                        comm.CommandText = "AddSong"
                        comm.CommandType = CommandType.StoredProcedure
                        comm.Transaction = trans1

                        With comm
                            .Parameters.Clear()

                            mbSuccess = GlobalVar.dbConnections.addAllparams(comm)
                            ' Only the insert passes the import row's CreateDate; the update path
                            ' sends no @CreateDate.
                            .Parameters.Add("@CreateDate", VistaDBType.DateTime)
                            .Parameters("@CreateDate").Value = dr.Item("CreateDate")
                            .Parameters.Add("@Identity", VistaDBType.BigInt)
                            If mbSuccess Then
                                ' After ExecuteNonQuery, @Identity carries the new SongID, which
                                ' is read below into iSongID.
                                .Parameters("@Identity").Direction = ParameterDirection.Output
                                setparams(comm, dr)
                            Else
                                gMsgResult = GlobalVar.ShowMessageBox(dbConnections.ErrorMessage, LanguageStrings.getLangMessage("Error"), "OK", "")

                            End If
                        End With
                    End If
                    If mbSuccess Then
                        ' Checked before the insert executes; for an edit the update has already
                        ' run inside the transaction and is undone by the rollback below.
                        If BackgroundWorker1.CancellationPending Then
                            errmessage = "Import stopped"
                            BackgroundWorker1.ReportProgress(intPerc)
                            mbSuccess = False
                            drvIndex -= 1  'allow this song to be reimported later
                        Else

                            ' For an edit the update already ran above, so ires already holds its
                            ' row count.
                            If Not mbEdit Then
                                ires = comm.ExecuteNonQuery()      'insert new song
                            End If

                            ' One affected row means the song row was written; for an edit ires is
                            ' then replaced by the count from the deletes.
                            If ires = 1 Then
                                If mbEdit Then
                                    iSongID = dupSongID
                                    errmessage = "Updated song"
                                    Dim mcmd As New VistaDBCommand

                                    mcmd.Connection = con
                                    mcmd.CommandType = CommandType.Text
                                    mcmd.Transaction = trans1
                                    'first delete any existing links - if edit
                                    mcmd.CommandText =
                                        "Delete from AuthorLink where SongID = " & dupSongID & "; " &
                                        "Delete from BibleLink where SongID = " & dupSongID & "; " &
                                        "Delete from TopicLink where SongID = " & dupSongID & "; " &
                                        "Delete from SongImages where SongID = " & dupSongID & "; " &
                                        "Delete from SongChordAnnots where SongID = " & dupSongID & "; " &
                                        "Delete from SongBook where SongID = " & dupSongID & "; " &
                                        "Delete from SongLinks where songID = " & dupSongID & "; " &
                                        "Delete from SongChordLines where songID = " & dupSongID & "; " &
                                        "Delete from SongTitles where SongID = " & dupSongID & ";"
                                    ' ires now holds the total rows removed by these deletes, and
                                    ' only a value of at least one lets the title, image and link
                                    ' steps below run.
                                    ires = mcmd.ExecuteNonQuery()
                                Else
                                    iSongID = comm.Parameters("@Identity").Value  'get last inserted id
                                    errmessage = "Inserted song"
                                End If
                            End If

                            If ires >= 1 Then
                                ' From here each step runs only while mbSuccess is still True, and
                                ' checkCancellation between steps turns a pending cancel into a
                                ' failure, so the whole song is rolled back.
                                errmessage = VistaDBConn.UpdateTitles(comm, iSongID, ds)
                                If errmessage <> "" Then mbSuccess = False

                                If mbSuccess Then
                                    ' curMusicKey was set by setparams earlier in this same call.
                                    errmessage = VistaDBConn.UpdateImages(comm, iSongID, ds, curMusicKey, comm)
                                    If errmessage <> "" Then
                                        mbSuccess = False
                                    Else
                                        checkCancellation()
                                    End If

                                End If

                                If mbSuccess AndAlso mbPublisherSong = False Then    'chordannots only for non-corporate songs
                                    errmessage = VistaDBConn.UpdateChordAnnots(comm, iSongID, ds)
                                    If errmessage <> "" Then
                                        mbSuccess = False
                                    Else
                                        checkCancellation()
                                    End If

                                End If
                                If mbSuccess Then
                                    errmessage = VistaDBConn.UpdateTopics(comm, iSongID, ds)
                                    If errmessage <> "" Then
                                        mbSuccess = False
                                    Else
                                        checkCancellation()
                                    End If

                                End If
                                If mbSuccess Then
                                    errmessage = VistaDBConn.UpdateAuthors(comm, iSongID, ds)
                                    If errmessage <> "" Then
                                        mbSuccess = False
                                    Else
                                        checkCancellation()
                                    End If
                                End If
                                If mbSuccess Then
                                    errmessage = VistaDBConn.UpdateBible(comm, iSongID, ds)
                                    If errmessage <> "" Then
                                        mbSuccess = False
                                    Else
                                        checkCancellation()
                                    End If
                                End If
                                If mbSuccess Then
                                    errmessage = VistaDBConn.UpdateSongLibraries(comm, iSongID, ds, impLibrary)
                                    ' "True" is a success that also changed libraries; it is
                                    ' cleared to an empty string so it is not logged as an error.
                                    If errmessage = "True" Then
                                        mbLibUpdate = True
                                        errmessage = ""
                                        checkCancellation()
                                    ElseIf errmessage <> "" Then
                                        mbSuccess = False
                                    Else
                                        checkCancellation()
                                    End If
                                End If
                                If mbSuccess Then
                                    ' Passes the GUIDs downloadIcons could not bring in for this
                                    ' song.
                                    errmessage = VistaDBConn.UpdateSongLinks(comm, iSongID, ds, missingIconGUIDs)
                                    If errmessage <> "" Then
                                        mbSuccess = False
                                    Else
                                        checkCancellation()
                                    End If
                                End If
                            End If
                        End If

                    Else
                        mbSuccess = False
                        errmessage = "Cannot set parameters"
                    End If
                    ' A single commit or rollback covers the song row, the deletes and every
                    ' linked table, so a failed step leaves no partial song.
                    If mbSuccess Then trans1.Commit() Else trans1.Rollback()

                Catch ex As Exception
                    mbSuccess = False
                    errmessage = "Song Failed - " & ex.Message
                    trans1.Rollback()

                End Try
            Catch exa As Exception
                ' Reached when opening the connection or starting the transaction fails, before
                ' there is anything to roll back.
                mbSuccess = False
                errmessage = "Song Failed - " & exa.Message

            End Try
            con.Close()
        End Using


        Return mbSuccess

    End Function

    ''' <summary>
    ''' Turns a pending cancel into a failure of the current song. Unlike the check before the
    ''' insert, it does not step drvIndex back.
    ''' </summary>
    Private Sub checkCancellation()
        If BackgroundWorker1.CancellationPending Then
            errmessage = "Import stopped"
            BackgroundWorker1.ReportProgress(intPerc)
            mbSuccess = False
        End If
    End Sub

    ''' <summary>
    ''' Parses strtext as RTF in the hidden box, applies checkColour, and returns the rewritten RTF;
    ''' input that is not valid RTF comes back unchanged.
    ''' </summary>
    Private Function getrtf(strtext As String) As String
        Try
            rtbHidden.Rtf = strtext
            GlobalVar.checkColour(rtbHidden)
        Catch ex As Exception
            Return strtext
        End Try
        Return rtbHidden.Rtf
    End Function

    ''' <summary>
    ''' Returns the plain text of an RTF string through the hidden box; input that is not valid RTF
    ''' comes back unchanged.
    ''' </summary>
    Private Function getText(strText As String) As String
        Try
            rtbHidden.Rtf = strText
        Catch ex As Exception
            Return strText
        End Try
        Return rtbHidden.Text

    End Function

    ''' <summary>
    ''' Fills the procedure parameters from one Song row. Where a column is absent in older file
    ''' layouts (checked with columnexists) or null, it substitutes a default. It sets mbSuccess
    ''' and, on any exception, errmessage.
    ''' </summary>
    Private Sub setparams(commd As VistaDBCommand, dr As DataRow)
        Dim strchords As String
        Try
            With commd
                ' Plain text of SongFile; used below to choose DefaultDisplay and as the fallback
                ' chord sheet.
                strchords = ConvertRtfToText(dr.Item("SongFile"))
                Dim ppsChords, ppsMusic, ppsBoth As Integer
                ppsChords = 0
                ppsMusic = 0
                ppsBoth = 0

                If VistaDBConn.columnexists("ppsMusic", dr) Then
                    'use user-chosen display
                    ppsChords = dr.Item("ppsChords")
                    ppsMusic = dr.Item("ppsMusic")
                    ppsBoth = dr.Item("ppsBoth")
                End If

                'get the imgtopg component; if unset then values always zero; else it depends on music/chord split
                Dim PartID As Integer = dr.Item("ImgToPage")
                ' The packed ImgToPage value is decoded only when no explicit pps counts were
                ' given. Example 120305: it is at least 100000, so ppsBoth = 12 − 10 = 2 and the
                ' rest is 305, giving ppsChords = 3 and ppsMusic = 5. Example 30205: ppsBoth = 3,
                ' the rest is 205, giving ppsChords = 2 and ppsMusic = 5. A remainder of 100 or
                ' less sets ppsChords to 1.
                If ppsChords = 0 And ppsMusic = 0 And ppsBoth = 0 Then
                    'default display here, will use ImgToPage part id. If chords only, will convert image toppage number to chords toppage number

                    If PartID > 10000 Then 'has both parts
                        If PartID >= 100000 Then 'Both order is 1 or 2
                            ppsBoth = PartID \ 10000 - 10  'Both order
                            PartID = PartID - 100000 - 10000 * ppsBoth
                        Else 'Both order is 0
                            ppsBoth = PartID \ 10000
                            PartID = PartID - 10000 * ppsBoth
                        End If
                    Else
                        ppsBoth = 0 'no both displayed for chords only or images only partid
                    End If

                    If PartID > 100 Then 'has chords
                        ppsChords = PartID \ 100
                        PartID = PartID - 100 * ppsChords
                    Else
                        ppsChords = 1 'default minimal
                    End If

                    ppsMusic = PartID
                End If
                .Parameters("@Melody").Value = dr.Item("Melody")
                .Parameters("@SongKey").Value = dr.Item("SongKey")
                .Parameters("@Minor").Value = CBool(dr.Item("Minor"))
                .Parameters("@UseImage").Value = CBool(dr.Item("UseImage"))
                .Parameters("@SongFile").Value = ConverttoRtf(dr.Item("SongFile"))
                .Parameters("@AudioPath").Value = dr.Item("AudioPath")
                .Parameters("@Notes").Value = dr.Item("Notes")
                .Parameters("@FSize").Value = dr.Item("FSize")
                ' When decoded, @ImgToPage receives only the music page count left in PartID; when
                ' explicit pps columns were used, it keeps the row's original value.
                .Parameters("@ImgToPage").Value = PartID
                .Parameters("@DefaultTitle").Value = dr.Item("DefaultTitle")
                ' A null tempo is stored as 120.
                If dr.IsNull("Tempo") Then
                    .Parameters("@Tempo").Value = 120
                Else
                    .Parameters("@Tempo").Value = dr.Item("Tempo")
                End If
                If dr.IsNull("Measure") Then
                    .Parameters("@Measure").Value = 4       'set to 4 beats in a bar if null
                Else
                    .Parameters("@Measure").Value = dr.Item("Measure")
                End If

                .Parameters("@FirstLine").Value = dr.Item("FirstLine")
                If VistaDBConn.columnexists("Author", dr) Then      'author is new field in .pmd
                    If dr.IsNull("Author") Then
                        .Parameters("@Author").Value = ""
                    Else
                        .Parameters("@Author").Value = dr.Item("Author")
                    End If
                Else
                    .Parameters("@Author").Value = ""       'author is not in .vdf files
                End If
                If VistaDBConn.columnexists("Copyrightinfo", dr) Then      'copyright is new field in .pmd
                    .Parameters("@CopyrightInfo").Value = dr.Item("Copyrightinfo")
                Else
                    .Parameters("@CopyrightInfo").Value = ""       'copyright is not in .vdf files
                End If

                If dr.IsNull("LyricsFile") Then
                    .Parameters("@LyricsFile").Value = ""
                Else
                    .Parameters("@LyricsFile").Value = ConverttoRtf(dr.Item("LyricsFile"))
                End If

                .Parameters("@keyFlat").Value = CBool(dr.Item("keyFlat"))
                .Parameters("@SongType").Value = dr.Item("SongType")
                ' The song opens on images (1) when it uses images and has music pages, on chords
                ' (0) when the chord text is not blank, and otherwise on images.
                If CBool(dr.Item("UseImage")) And ppsMusic > 0 Then
                    .Parameters("@DefaultDisplay").Value = 1
                ElseIf Trim(strchords) <> "" Then
                    .Parameters("@DefaultDisplay").Value = 0
                Else
                    .Parameters("@DefaultDisplay").Value = 1
                End If

                .Parameters("@CapoKey").Value = dr.Item("CapoKey")
                .Parameters("@DisplayCapo").Value = CBool(dr.Item("DisplayCapo"))
                ' Three layouts are handled: named TopicList, Bibleref and SBSong columns; the
                ' older SpareChar, SpareText and SpareBit columns carrying the same values; or
                ' neither, giving empty values and 0.
                If VistaDBConn.columnexists("TopicList", dr) Then      'topic is new field in .pmd
                    If dr.IsNull("TopicList") Then
                        .Parameters("@TopicList").Value = ""
                    Else
                        .Parameters("@TopicList").Value = dr.Item("TopicList")
                    End If
                    If VistaDBConn.columnexists("Bibleref", dr) Then      'Bibleref is new field in .pmd
                        If dr.IsNull("Bibleref") Then
                            .Parameters("@Bibleref").Value = ""
                        Else
                            .Parameters("@Bibleref").Value = dr.Item("Bibleref")
                        End If
                    Else
                        .Parameters("@Bibleref").Value = ""
                    End If
                    .Parameters("@SBSong").Value = CBool(dr.Item("SBSong"))
                ElseIf VistaDBConn.columnexists("SpareChar", dr) Then      'spare char is new field in .pmd
                    If dr.IsNull("SpareChar") Then
                        .Parameters("@TopicList").Value = ""
                    Else
                        .Parameters("@TopicList").Value = dr.Item("SpareChar")
                    End If
                    If dr.IsNull("SpareText") Then
                        .Parameters("@Bibleref").Value = ""
                    Else
                        .Parameters("@Bibleref").Value = dr.Item("SpareText")
                    End If
                    .Parameters("@SBSong").Value = CBool(dr.Item("SpareBit"))
                Else
                    .Parameters("@TopicList").Value = ""       'topic list is not in .vdf files
                    .Parameters("@Bibleref").Value = ""       'topic is not in .vdf files
                    .Parameters("@SBSong").Value = 0               'songbook is not supported in .vdf files
                End If
                'store maintdate in writer's date value
                If VistaDBConn.columnexists("MaintDate", dr) Then
                    If dr.IsNull("MaintDate") Then
                        .Parameters("@MaintDate").Value = dr.Item("CreateDate")
                    Else
                        .Parameters("@MaintDate").Value = dr.Item("MaintDate")
                    End If
                ElseIf VistaDBConn.columnexists("SpareDate", dr) Then
                    If dr.IsNull("SpareDate") Then
                        .Parameters("@MaintDate").Value = dr.Item("CreateDate")
                    Else
                        .Parameters("@MaintDate").Value = dr.Item("SpareDate")
                    End If
                Else
                    .Parameters("@MaintDate").Value = dr.Item("CreateDate")    'vdf 4 files have no maint date
                End If

                If VistaDBConn.columnexists("songGUID", dr) Then     'added with corporate model
                    .Parameters("@songGUID").Value = dr.Item("songGUID")
                Else
                    .Parameters("@songGUID").Value = thisSongGUID   'has been generated in dup tests
                End If

                ' Rows without publisher columns are stored with publisherID and PMboxID 0.
                If VistaDBConn.columnexists("publisherID", dr) Then     'added with corporate model
                    .Parameters("@publisherID").Value = dr.Item("publisherID")
                    .Parameters("@PMboxID").Value = dr.Item("PMBoxID")
                Else
                    .Parameters("@publisherID").Value = 0
                    .Parameters("@PMboxID").Value = 0
                End If
                'new 5 values to process
                If fromvdb5 Then
                    If VistaDBConn.columnexists("ChordSheet", dr) Then     'added with PM5 model
                        If dr.IsNull("ChordSheet") Then
                            .Parameters("@ChordSheet").Value = strchords
                        Else
                            .Parameters("@ChordSheet").Value = dr.Item("ChordSheet")
                        End If
                    End If

                    If VistaDBConn.columnexists("LyricsText", dr) Then     'added with PM5 model
                        If dr.IsNull("LyricsText") Then
                            .Parameters("@LyricsText").Value = ConvertRtfToText(dr.Item("LyricsFile"))
                        Else
                            .Parameters("@LyricsText").Value = dr.Item("LyricsText")
                        End If
                    Else
                        .Parameters("@LyricsText").Value = ""
                    End If

                    If VistaDBConn.columnexists("CCLINumber", dr) Then     'added with PM5 model
                        If dr.IsNull("CCLINumber") Then
                            .Parameters("@CCLINumber").Value = ""
                        Else
                            .Parameters("@CCLINumber").Value = dr.Item("CCLINumber")
                        End If
                    Else
                        .Parameters("@CCLINumber").Value = ""
                    End If

                    If dr.IsNull("Language") Then
                        .Parameters("@Language").Value = CurrentUser.EuroInd
                    Else
                        .Parameters("@Language").Value = dr.Item("Language")
                    End If

                    .Parameters("@DisplayHorizontal").Value = CBool(dr.Item("DisplayHorizontal"))

                    ' A null musicKey falls back to SongKey, so curMusicKey always holds one of
                    ' the two.
                    If dr.IsNull("musicKey") Then
                        curMusicKey = dr.Item("SongKey")
                    Else
                        curMusicKey = dr.Item("musicKey")
                    End If
                    .Parameters("@musicKey").Value = curMusicKey
                Else
                    .Parameters("@ChordSheet").Value = strchords
                    .Parameters("@LyricsText").Value = ConvertRtfToText(dr.Item("LyricsFile"))
                    .Parameters("@CCLINumber").Value = ""
                    .Parameters("@Language").Value = CurrentUser.EuroInd
                    .Parameters("@DisplayHorizontal").Value = 1
                    .Parameters("@musicKey").Value = dr.Item("SongKey")
                    curMusicKey = dr.Item("SongKey")
                End If

                .Parameters("@ppsBoth").Value = ppsBoth
                .Parameters("@ppsChords").Value = ppsChords
                .Parameters("@ppsMusic").Value = ppsMusic

                ' Song number, print and upload flags default to an empty string and 0 when the
                ' column is missing or null.
                If VistaDBConn.columnexists("songnumber", dr) Then
                    If dr.IsNull("songnumber") Then
                        .Parameters("@songnumber").Value = ""
                    Else
                        .Parameters("@songnumber").Value = dr.Item("songnumber")
                    End If
                Else
                    .Parameters("@songnumber").Value = ""
                End If

                If VistaDBConn.columnexists("disableprint", dr) Then
                    If dr.IsNull("disableprint") Then
                        .Parameters("@disableprint").Value = 0
                    Else
                        .Parameters("@disableprint").Value = CBool(dr.Item("disableprint"))
                    End If
                Else
                    .Parameters("@disableprint").Value = 0
                End If

                If VistaDBConn.columnexists("disableupload", dr) Then
                    If dr.IsNull("disableupload") Then
                        .Parameters("@disableupload").Value = 0
                    Else
                        .Parameters("@disableupload").Value = CBool(dr.Item("disableupload"))
                    End If
                Else
                    .Parameters("@disableupload").Value = 0
                End If
            End With
            ' Reached only when every assignment above succeeded; a missing required column such
            ' as ImgToPage raises an exception and lands in the Catch.
            mbSuccess = True
        Catch ex As Exception
            mbSuccess = False
            errmessage = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Finds a local song with the given GUID and returns its MaintDate, or its CreateDate when
    ''' MaintDate is null, and stores its SongID in dupSongID. With no match, or on a query error,
    ''' it returns Nothing, which for a Date is its minimum value; DownloadSongs tests pubDate
    ''' &lt;&gt; Nothing to mean a match was found.
    ''' </summary>
    Private Function DuplicateDate(strGUID As String) As Date
        Dim ddate As Date = Nothing
        dupSongID = 0
        Using con As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            con.Open()
            Try
                Dim dad As New VistaDBDataAdapter("Select songID, MaintDate, CreateDate from Songs where songGUID = @songGUID", con)
                dad.SelectCommand.Parameters.AddWithValue("@songGUID", strGUID)
                Dim ds As New DataSet
                dad.Fill(ds)
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim dr As DataRow = ds.Tables(0).Rows(0)
                    If dr.IsNull("MaintDate") Then
                        ddate = dr.Item("CreateDate")
                    Else
                        ddate = dr.Item("MaintDate")
                    End If
                    dupSongID = dr.Item("SongID")
                End If
                dad.Dispose()
            Catch ex As Exception

            End Try
            con.Close()

        End Using
        Return ddate
    End Function

    ''' <summary>
    ''' Resets the run flags and starts the worker on the rows of dsI's first table; it does nothing
    ''' when that table is empty.
    ''' </summary>
    Private Sub StartImport()
        mbUploaded = False
        mbSongUpdated = False
        mbLibUpdate = False
        strMessage = ""
        If dsI.Tables(0).Rows.Count = 0 Then Exit Sub
        Cursor = Cursors.WaitCursor
        Try
            strThreadOp = "Download"
            mgr = dsI.Tables(0).Rows
            drvIndex = 0
            drvCount = mgr.Count
            ' Sets mbUpdating before the worker starts so FormClosing already blocks a close.
            GoBackgroundWorker(True)
            lblOperation.Text = ""
            pbProcess.Value = 0
            intPerc = 0
            dblPerc = 0
            ' DoWork reads drv before moving it on, so the first row must be selected here.
            drv = mgr(drvIndex)
            mbCancelled = False
            BackgroundWorker1.RunWorkerAsync(drvCount)


        Catch ex As Exception
            ' On failure the worker is not started, so the cursor is restored here rather than in
            ' the completion handler.
            Cursor = Cursors.Default
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread for the row in drv. It decides on skip, insert or update, loads
    ''' the song's tables, copies the files it needs, brings in link icons, and calls InsertSong,
    ''' logging each stage through AddtoMessage.
    ''' </summary>
    Private Sub DownloadSongs()
        Dim mCreateDate As Date = Nothing
        strRTBmessage = ""

        If BackgroundWorker1.CancellationPending Then
            strRTBmessage = "Import cancelled"
            AddtoMessage()
            GoBackgroundWorker(False)
            Exit Sub
        End If
        thisSongID = drv.Item("SongID")
        Dim songTitle As String = drv.Item("DefaultTitle").ToString
        ' The import row's MaintDate is the date compared with the local song's date, so the row
        ' must carry a MaintDate.
        mCreateDate = drv.Item("MaintDate")
        dtCreateDate = drv.Item("CreateDate")
        strRTBmessage = "Checking for duplicates: " & songTitle
        AddtoMessage()
        BackgroundWorker1.ReportProgress(intPerc)
        strsongreport = (drvIndex + 1).ToString + " of " + drvCount.ToString + ": " + songTitle
        Dim strGUID As String = drv.Item("songGUID").ToString
        ' This local strMessage hides the shared log buffer field and holds only the duplicate
        ' verdict.
        Dim strMessage As String = ""
        Dim pubDate As Date = DuplicateDate(strGUID)
        mbEdit = False
        ' Example with intOverwrite 1: an import MaintDate later than the local date sets mbEdit
        ' and the song is updated; an equal or earlier date skips it with a message.
        If pubDate <> Nothing Then
            Select Case intOverwrite      'integer overwrite - 0 = no overwrite; 1 = overwrite only identical titles if newer; 2 = overwrite any titles
                Case 0    'do not overwrite
                    strMessage = "Duplicate song not imported: " & songTitle
                Case 1       'previously 'ask' - do not ask; just overwrite if newer else skip
                    If mCreateDate <= pubDate Then 'if import song is older, bypass
                        strMessage = "Duplicate song not newer, not imported: " & songTitle
                    Else
                        mbEdit = True
                    End If

                Case 2    'always overwrite
                    mbEdit = True
            End Select
        End If

        ' A row with SongID of zero or less falls to the Else branch and logs an empty message.
        If strMessage = "" And thisSongID > 0 Then     'then do the update
            If mbEdit Then
                strRTBmessage = "Duplicate found, song will be updated"
                AddtoMessage()
            End If
            strRTBmessage = "Importing: " & songTitle
            AddtoMessage()
            ' Zip imports skip this report, so their log lines wait for the next one.
            If Not fromPMzip Then
                BackgroundWorker1.ReportProgress(intPerc)
            End If
            mbImgDownloaded = True
            ' setparams writes this GUID when the Song row has no songGUID column.
            thisSongGUID = strGUID    'set in case of addition

            Dim ds As DataSet
            Dim strPath As String
            Try
                If fromPMzip Then
                    ds = getXMLImportds()
                Else
                    ds = getImportds()
                End If

            Catch ex As Exception
                strRTBmessage = "Could not import " & songTitle
                AddtoMessage()
                Exit Sub
            End Try
            If BackgroundWorker1.CancellationPending Then
                strRTBmessage = "Cancelled ..."
                AddtoMessage()
                Exit Sub
            End If

            'download annotations
            strPath = ""
            Try
                If ds.Tables.Contains("Images") Then
                    ' With a single song, progress comes from the image loop: 4 images add 100 \ 4
                    ' = 25 each and end at 100, while 3 images add 33 each and end at 99.
                    Dim imax As Integer = ds.Tables("Images").Rows.Count
                    Dim ix As Integer = 0
                    If ds.Tables("Images").Rows.Count > 0 Then
                        For Each dr As DataRow In ds.Tables("Images").Rows

                            ix = ix + 1
                            If mgr.Count = 1 Then     'if only one record
                                intPerc += 100 \ imax     'else leave it at 0
                            End If
                            If BackgroundWorker1.CancellationPending Then
                                strRTBmessage = "Import stopped"
                                AddtoMessage()
                                mbImgDownloaded = False
                            Else
                                ' Images are copied from the Pics folder under the import root
                                ' into picFolder; any failure stops the loop and the song is not
                                ' inserted.
                                strPath = dr("ImgPath")
                                Application.DoEvents()
                                If fromPMzip Then
                                    mbImgDownloaded = DownloadFile(strPath, impXMLIO.backupFolder)
                                Else
                                    mbImgDownloaded = DownloadFile(strPath, GlobalVar.importcon.curDataPath)
                                End If

                            End If


                            If Not mbImgDownloaded Then Exit For
                            ' An image's annotation file, when named, is copied from the
                            ' Annotations subfolder in the same way.
                            If VistaDBConn.columnexists("ImgAnnotation", dr) AndAlso Not dr.IsNull("ImgAnnotation") Then
                                strPath = dr("ImgAnnotation")
                                If strPath <> String.Empty Then
                                    If fromPMzip Then
                                        mbImgDownloaded = DownloadFile("Annotations\" & strPath, impXMLIO.backupFolder)
                                    Else
                                        mbImgDownloaded = DownloadFile("Annotations\" & strPath, GlobalVar.importcon.curDataPath)
                                    End If
                                End If
                                If Not mbImgDownloaded Then Exit For


                            End If
                        Next
                    End If
                End If
            Catch ex1 As Exception
                strRTBmessage = "Error importing: Annotations\" & strPath
                AddtoMessage()
                mbImgDownloaded = False
            End Try

            'chordannots
            If mbImgDownloaded And ds.Tables.Contains("ChordAnnots") Then
                Try
                    If ds.Tables("ChordAnnots").Rows.Count > 0 Then

                        strPath = ""
                        For Each dr As DataRow In ds.Tables("ChordAnnots").Rows
                            strPath = dr("pageAnnotation")
                            If fromPMzip Then
                                mbImgDownloaded = DownloadFile("Annotations\" & strPath, impXMLIO.backupFolder)
                            Else
                                mbImgDownloaded = DownloadFile("Annotations\" & strPath, GlobalVar.importcon.curDataPath)
                            End If

                            If Not mbImgDownloaded Then Exit For
                        Next
                    End If
                Catch ex As Exception
                End Try

            End If

            'now insert, if able
            If mbImgDownloaded Then
                Try
                    missingIconGUIDs = ""
                    ' Icons are brought in only for vdb5 imports that are not from a zip and have
                    ' link rows; a missing SongLinks table raises an exception that is caught,
                    ' leaving missingIconGUIDs empty.
                    If fromvdb5 And fromPMzip = False AndAlso ds.Tables("SongLinks").Rows.Count > 0 Then
                        missingIconGUIDs = downloadIcons(ds.Tables("SongLinks"))
                    End If

                Catch ex As Exception

                End Try
                Try
                    If (ds.Tables("Song").Rows.Count > 0) Then
                        Dim dr As DataRow = ds.Tables("Song").Rows(0)

                        ' InsertSong uses the mbEdit and dupSongID decided above for this row.
                        If InsertSong(dr, ds, gUserID) Then

                            If mbEdit Then
                                strRTBmessage = "Song updated: " & dr.Item("DefaultTitle")
                                Try
                                    ' Removes the entry keyed by this import SongID from curSongs
                                    ' after an update; a failed removal is ignored.
                                    curSongs.Remove(thisSongID.ToString)
                                Catch ex As Exception

                                End Try
                            Else
                                strRTBmessage = "Song added: " & dr.Item("DefaultTitle")
                            End If
                            mbSongUpdated = True
                            lastUpdateSong = dr.Item("DefaultTitle")
                            intCount += 1
                        Else
                            strRTBmessage = errmessage & ": " & dr.Item("DefaultTitle")
                        End If 'insertsong
                    Else
                        strRTBmessage = "Could not import " & songTitle
                    End If   'songs table
                Catch ex As Exception
                    strRTBmessage = ex.Message
                End Try
                AddtoMessage()
                Application.DoEvents()
            End If    'mbimgdownloaded

        Else
            strRTBmessage = strMessage
            AddtoMessage()
        End If
        ' The empty line separates songs in the log, and the progress report that follows flushes
        ' the buffer to the UI.
        strRTBmessage = ""
        AddtoMessage()
        BackgroundWorker1.ReportProgress(intPerc)

    End Sub

    ''' <summary>
    ''' Appends strRTBmessage to the shared buffer under msgLock, separating entries with CRLF.
    ''' </summary>
    Private Sub AddtoMessage()
        SyncLock msgLock
            If strMessage = "" Then
                strMessage = strRTBmessage
            Else
                strMessage = strMessage & vbCrLf & strRTBmessage
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Copies one file, given as a path relative to the Pics folder under strimpPath, into
    ''' picFolder, creating subfolders as needed. An existing target is kept and noted in the log.
    ''' The path must resolve inside both folders; for example "..\x.jpg" raises ArgumentException,
    ''' is logged, and returns False.
    ''' </summary>
    Private Function DownloadFile(strPath As String, strimpPath As String) As Boolean
        Try
            If Not isInsideFolder(picFolder, strPath) OrElse Not isInsideFolder(strimpPath & "\Pics", strPath) Then
                Throw New ArgumentException("Invalid image path: " & strPath)
            End If
            Dim strFileName As String = System.IO.Path.GetFileName(strPath)
            ' For "sub\a.jpg" the file name is "a.jpg", and the leading "sub\" is created under
            ' picFolder if it is absent.
            If strFileName <> strPath Then     'ensure path exists
                If Not My.Computer.FileSystem.DirectoryExists(picFolder & "\" & Mid(strPath, 1, strPath.Length - strFileName.Length)) Then
                    My.Computer.FileSystem.CreateDirectory(picFolder & "\" & Mid(strPath, 1, strPath.Length - strFileName.Length))
                End If
            End If
            If Not My.Computer.FileSystem.FileExists(picFolder & "\" & strPath) Then
                My.Computer.FileSystem.CopyFile(strimpPath & "\Pics\" & strPath, picFolder & "\" & strPath)
            Else
                strRTBmessage = strPath & " - duplicate image not replaced"
                AddtoMessage()
            End If

            Return True
        Catch ex As Exception
            strRTBmessage = ex.Message
            AddtoMessage()
            mbImgDownloaded = False
            Application.DoEvents()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Resolves both paths to full form and tests the prefix without regard to case. The trailing
    ''' "\" on the base means a sibling such as "C:\Pics2\a.jpg" does not count as inside "C:\Pics".
    ''' </summary>
    Private Function isInsideFolder(baseFolder As String, relPath As String) As Boolean
        Dim basePath As String = System.IO.Path.GetFullPath(baseFolder & "\")
        Dim fullPath As String = System.IO.Path.GetFullPath(baseFolder & "\" & relPath)
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Saves the box's content as RTF to a file the user picks, and warns instead when the box is
    ''' empty.
    ''' </summary>
    Private Sub savertftoFile(rtf As RichTextBox)

        If rtf.Text = "" Then
            MessageBox.Show("Nothing to save!", "No text to save")
            Exit Sub
        End If

        Dim saveFileDialog1 As New SaveFileDialog()
        With saveFileDialog1
            .DefaultExt = "*.rtf"
            .Filter = "RTF file|*.rtf"

            If saveFileDialog1.ShowDialog() = DialogResult.OK And .FileName.Length > 0 Then
                rtf.SaveFile(.FileName, RichTextBoxStreamType.RichText)
            End If
        End With
    End Sub

    Private Sub btnSavePMlog_Click(sender As Object, e As EventArgs) Handles btnSavePMlog.Click
        savertftoFile(rtbPM4)
    End Sub
    ''' <summary>
    ''' Each call adds strText as a new line at the caret, then moves the caret to the end and
    ''' scrolls, so the next call appends and the newest line stays visible.
    ''' </summary>
    Private Sub updateRTFbox(ByVal rtf As RichTextBox, ByVal strText As String)
        With rtf
            If .TextLength > 0 Then
                .SelectedText = vbCrLf + strText
            Else
                .SelectedText = strText
            End If
            .SelectionLength = 0
            .SelectionStart = .TextLength
            .ScrollToCaret()
        End With
    End Sub
    ''' <summary>
    ''' Opens the URL with the system's default handler and shows a localized error when that fails.
    ''' </summary>
    Private Sub goLink(strurl As String)
        Try
            System.Diagnostics.Process.Start(strurl)
        Catch ex As Exception
            GlobalVar.ShowMessageBox(LanguageStrings.getLangWebMsg("Cannot open web page. Make sure you are connected to the internet.") + vbCr + LanguageStrings.getLangMessage("Error: ") + ex.Message, LanguageStrings.getLangWebMsg("Cannot open web page"), "OK", "")
        End Try
    End Sub
    ''' <summary>
    ''' Starts the import once the form is visible, so the progress panel can be painted first.
    ''' </summary>
    Private Sub PMboxIntegration_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        lastUpdateSong = ""
        Me.loggedIn()
    End Sub

    ''' <summary>
    ''' Runs DownloadSongs once per import row, stopping at the top of an iteration when a cancel is
    ''' pending. After each row it adds one row's share of progress and moves drv on, guarding
    ''' against moving past the last row.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim imax As Integer = drvCount - 1
        Dim bw As BackgroundWorker = CType(sender,
            BackgroundWorker)
        For i As Integer = 0 To imax
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
            Select Case strThreadOp
                Case "Download"
                    DownloadSongs()
            End Select
            ' With a single song, progress is driven by the image loop in DownloadSongs instead.
            If drvCount > 1 Then
                dblPerc += 100.0 / drvCount
                intPerc = CInt(dblPerc)
            End If

            If intPerc > 100 Then intPerc = 100
            drvIndex += 1

            If drvIndex < drvCount Then
                drv = mgr(drvIndex)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It takes and clears the buffered log under msgLock so worker messages
    ''' are not lost between the read and the clear, then appends them to rtbPM4 and updates the bar
    ''' and labels.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Dim strLog As String
        SyncLock msgLock
            strLog = strMessage
            strMessage = ""
        End SyncLock
        updateRTFbox(rtbPM4, strLog)
        pbProcess.Value = e.ProgressPercentage
        If BackgroundWorker1.CancellationPending Then
            lblOperation.Text = strRTBmessage + vbCrLf + vbCrLf + "Cancellation pending .. please wait"
        Else
            lblOperation.Text = strRTBmessage
        End If
        lblimpdetail.Text = strsongreport

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' On the UI thread, flags a song list refresh if anything changed, reloads libraries when they
    ''' changed, reports the stop or completion, and swaps Cancel for the Close and "Open all Songs"
    ''' buttons.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try

            If mbSongUpdated Then

                gRefreshSongs = True
                mbSongUpdated = False   'only do once

            End If
        Catch ex As Exception

        End Try
        lblOperation.Text = ""
        pbProcess.Value = 0
        GoBackgroundWorker(False)
        Cursor = Cursors.Default
        lblimpdetail.Text = intCount.ToString + " songs imported"
        If mbLibUpdate Then
            VistaDBConn.setLibraries()
            MDIMain.createLibMenu()
            mbLibUpdate = False
        End If
        If mbCancelled Then
            lblOperation.Text = LanguageStrings.getLangMessage("Import was stopped")
            GlobalVar.showInfoMessage(LanguageStrings.getLangMessage("Import was stopped"), LanguageStrings.getLangMessage("Import was stopped"), "OK", "")
        Else
            mbCancelled = False
            strMessage = ""
            lblOperation.Text = LanguageStrings.getLangBox("Import completed")
        End If
        btnCancel.Visible = False
        btnClose.Visible = True

        pbProcess.Visible = False
        btnAllSongs.Visible = True
        lblWait.Visible = False
    End Sub

    ''' <summary>
    ''' Switches the form between running and idle: it shows the bar and, for more than one song,
    ''' Cancel, and disables saving the log while running. It needs mgr to be set.
    ''' </summary>
    Private Sub GoBackgroundWorker(ByVal bVal As Boolean)
        If bVal Then
            pbProcess.Visible = bVal
            btnCancel.Visible = True
        End If
        btnSavePMlog.Enabled = Not bVal
        If bVal Then
            If mgr.Count = 1 Then
                btnCancel.Visible = False
            Else
                btnCancel.Visible = True
            End If
        End If
        mbUpdating = bVal
    End Sub

    ''' <summary>
    ''' Only requests cancellation; the worker stops at its next check, and a song in progress is
    ''' rolled back.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        mbCancelled = True
        BackgroundWorker1.CancelAsync()
    End Sub

    ''' <summary>
    ''' Copies the rows of the named dsI table whose SongID equals thisSongID into a new table of
    ''' the same name in ds. A table absent from dsI is skipped, and errors are ignored.
    ''' </summary>
    Private Sub fillTable(ds As DataSet, strTableName As String)
        Try


            If dsI.Tables.Contains(strTableName) Then
                Dim dvi As New DataView(dsI.Tables(strTableName), "SongID = " & thisSongID, "SongID", DataViewRowState.CurrentRows)
                Dim dti As New DataTable
                dti = dvi.ToTable
                dti.TableName = strTableName
                ds.Tables.Add(dti)
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the per-song dataset for zip imports from dsI's tables; SongLinks is not among them,
    ''' which matches the fromPMzip check before downloadIcons.
    ''' </summary>
    Private Function getXMLImportds() As DataSet
        Dim ds As New DataSet

        Try

            With dsI     'import dataset
                fillTable(ds, "Song")
                fillTable(ds, "Titles")
                fillTable(ds, "Images")
                fillTable(ds, "ChordAnnots")
                fillTable(ds, "Topics")
                fillTable(ds, "Authors")
                fillTable(ds, "BibleRefs")
                fillTable(ds, "SongLibraries")

            End With
        Catch ex As Exception

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Builds the per-song dataset by querying the import database. Images first joins PartsTable
    ''' to get PartName and retries without the join if that fails, ChordAnnots is optional, and
    ''' SongLinks is read only for vdb5. Any other failure returns whatever tables were filled so
    ''' far.
    ''' </summary>
    Private Function getImportds() As DataSet
        Dim ds As New DataSet
        Try

            Using vcon As New VistaDBConnection(GlobalVar.importcon.curConString)      'from SpareBackup
                vcon.Open()
                Dim dad As New VistaDBDataAdapter
                Dim comd As New VistaDBCommand
                comd.Connection = vcon
                comd.CommandType = CommandType.Text
                comd.CommandText = "Select * from Songs where songid = " & thisSongID
                dad.SelectCommand = comd
                dad.Fill(ds, "Song")
                comd.CommandText = "Select * from SongTitles where songid = " & thisSongID
                dad.SelectCommand = comd
                dad.Fill(ds, "Titles")
                Try
                    comd.CommandText = "Select SongImages.*, PartsTable.Partname as PartName from SongImages inner join PartsTable on Songimages.PartID = PartsTable.PartID where songid = " & thisSongID & " order by Posn"
                    dad.SelectCommand = comd
                    dad.Fill(ds, "Images")
                Catch ex As Exception
                    comd.CommandText = "Select SongImages.* from SongImages where songid = " & thisSongID & " order by Posn"
                    dad.SelectCommand = comd
                    dad.Fill(ds, "Images")
                End Try
                Try
                    comd.CommandText = "Select * from SongChordAnnots where songid = " & thisSongID
                    dad.SelectCommand = comd
                    dad.Fill(ds, "ChordAnnots")
                Catch ex As Exception

                End Try
                comd.CommandText = "Select Topics.Topic from Topics inner join TopicLink on Topics.TopicID = TopicLink.TopicID and TopicLink.songid = " & thisSongID
                dad.SelectCommand = comd
                dad.Fill(ds, "Topics")
                comd.CommandText = "Select Author.Surname, Author.Forename from Author inner join AuthorLink on Author.AuthorID = Authorlink.AuthorID and AuthorLink.songid = " & thisSongID
                dad.SelectCommand = comd
                dad.Fill(ds, "Authors")
                comd.CommandText = "Select * from BibleLink where songid = " & thisSongID
                dad.SelectCommand = comd
                dad.Fill(ds, "BibleRefs")
                comd.CommandText = "Select * from Songbook where songid = " & thisSongID
                dad.SelectCommand = comd
                dad.Fill(ds, "SongLibraries")
                If fromvdb5 Then     'also obtain links
                    comd.CommandText = "Select SongLinks.LinkName, SongLinks.LinkURL, SongLinks.CanEdit, linkIcons.iconGUID from SongLinks inner join LinkIcons on SongLinks.IconID = LinkIcons.IconID where songid = " & thisSongID
                    dad.SelectCommand = comd
                    dad.Fill(ds, "SongLinks")
                End If
                vcon.Close()

            End Using
        Catch ex As Exception

        End Try

        Return ds

    End Function


    ''' <summary>
    ''' Closes with OK, which the caller reads as a request to open all songs.
    ''' </summary>
    Private Sub btnAllSongs_Click(sender As Object, e As EventArgs) Handles btnAllSongs.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes with Cancel.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
