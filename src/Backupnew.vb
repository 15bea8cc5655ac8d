' Backupnew copies the current database, every image listed by the images object and the
' Annotations folder into a new folder named with the date and time, under a folder the user
' picks. When the form is shown, getPropertiesNew loads the image list and adds up the bytes
' needed. btnBackup stays disabled until that step succeeds, so the click handler can rely on
' pimagesclass and lngFolderSize being set. Problems with single images are collected and reported
' after a finished backup. Any other failure deletes the partial backup folder. The form closes
' after either outcome.
Imports System.IO

Public Class Backupnew
    Dim mbInc As Boolean
    Private pstr As String
    Private mbUndo As Boolean = False
    ''' <summary>
    ''' Byte total of the database file, the images object's totSize and the files directly inside
    ''' Annotations, compared against the free space on the chosen drive.
    ''' </summary>
    Private lngFolderSize As Long
    Private objFolder As DirectoryInfo
    ''' <summary>
    ''' Loaded once in getPropertiesNew; the copy loop reads allImages and scales progress by
    ''' totNumber.
    ''' </summary>
    Private pimagesclass As BackupImagesClass

    Private Sub btnBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackup.Click
        Dim fd As New FolderBrowserDialog
        Dim mbfinished As Boolean
        Dim strMessage As String = ""

        ' Replaced by the chosen folder below; if the dialog is cancelled, the sub exits before
        ' pstr is used.
        pstr = picFolder

        With fd
            .Description = getLangMessage("Browse for folder")  ' "Browse for folder"
            .ShowNewFolderButton = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Try
                    'Check if there is enough space on the drive
                    Dim dr() As DriveInfo = DriveInfo.GetDrives()
                    pstr = .SelectedPath
                    For Each d As DriveInfo In dr
                        ' Matches the drive by root prefix, so "D:\" matches a selected
                        ' "D:\Backups". The free-space check uses lngFolderSize from
                        ' getPropertiesNew.
                        If Mid(pstr, 1, d.Name.Length) = d.Name Then
                            If d.AvailableFreeSpace < lngFolderSize Then
                                showInfoMessage(getLangMessage("There is insufficient available space on this drive for a backup"), "Information", "OK", "") ' "There is insufficient available space on this drive for a backup", "Information", "OK", "")
                                Exit Sub
                            End If
                        End If
                    Next
                Catch ex As Exception
                    gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")     ' "Error"
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If
        End With


        statusbar.Items(0).Text = getLangMessage("Copying database ...")    ' "Copying database ..."
        ' Builds the subfolder name from the date as dd_MM_yyyy and the time with colons turned
        ' into underscores, so a run at 14:05:09 ends in " 14_05_09". Two backups into the same
        ' folder then differ unless started within the same second.
        pstr = pstr & "\VeldaRa_5_Backup" & Format(Date.Today, "dd_MM_yyyy") & " " & Replace(TimeString, ":", "_")

        Try
            ' The database is copied first; if that fails, no images are attempted and the form
            ' stays open.
            My.Computer.FileSystem.CopyFile(dbConnections.curDBase, pstr & "\PM5jubaldb.vdb5")
        Catch ex As Exception
            setstatusstrip()
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")   ' "Error"
            Exit Sub
        End Try
        statusbar.Items(0).Text = getLangMessage("Copying sheet music ...") ' "Copying sheet music ..."

        Me.Cursor = Cursors.WaitCursor
        lblwait.Visible = True
        tspbar.Visible = True
        btnBackup.Enabled = False
        ' Lets the wait label, progress bar and disabled button repaint before the long copy loop
        ' holds the UI thread.
        Application.DoEvents()

        mbfinished = False
        strMessage = ""
        Try

            With pimagesclass
                tspbar.Value = 0
                For i As Integer = 1 To .allImages.Count
                    ' Entries are paths relative to picFolder. Only the part before the first
                    ' backslash is created under Pics, so "Scores\a.png" creates Pics\Scores.
                    Dim ind As Integer = InStr(.allImages.Item(i).ToString, "\")
                    Dim pathfile As String
                    If ind > 0 Then
                        pathfile = Mid(.allImages.Item(i).ToString, 1, ind - 1)
                        If Not My.Computer.FileSystem.DirectoryExists(pstr & "\Pics\" & pathfile) Then
                            My.Computer.FileSystem.CreateDirectory(pstr & "\Pics\" & pathfile)
                        End If
                    End If
                    ' Caught per file, so one missing or locked image is logged in strMessage and
                    ' the loop goes on with the rest.
                    Try
                        If My.Computer.FileSystem.FileExists(picFolder & "\" & .allImages.Item(i).ToString) Then
                            My.Computer.FileSystem.CopyFile(picFolder & "\" & .allImages.Item(i).ToString, pstr & "\Pics\" & .allImages.Item(i).ToString, True)
                        Else
                            strMessage = strMessage & "Cannot find file: " & picFolder & "\" & .allImages.Item(i).ToString & vbCrLf
                            statusbar.Items(0).Text = "File missing: " & picFolder & "\" & .allImages.Item(i).ToString
                        End If
                    Catch ex As Exception
                        strMessage = strMessage & "Error copying: " & picFolder & "\" & .allImages.Item(i).ToString & " (" & ex.Message & ")" & vbCrLf
                        statusbar.Items(0).Text = "Error copying: " & picFolder & "\" & .allImages.Item(i).ToString
                    End Try

                    ' A percentage of totNumber, so image 3 of 12 gives 25. It assumes totNumber
                    ' is at least the count of allImages, because the bar's maximum is 100.
                    tspbar.Value = CInt(i / .totNumber * 100)
                    Application.DoEvents()
                Next
                statusbar.Items(0).Text = "Annotations ..."
                If My.Computer.FileSystem.DirectoryExists(picFolder & "\Annotations") Then
                    My.Computer.FileSystem.CopyDirectory(picFolder & "\Annotations", pstr & "\Pics\Annotations")
                End If
            End With
            mbfinished = True
        Catch ex As Exception
            ' Reached for errors outside the per-file Try, such as creating a subfolder or copying
            ' Annotations. The whole backup folder, database copy included, is removed, and
            ' strMessage holds only this exception.
            mbfinished = False
            My.Computer.FileSystem.DeleteDirectory(pstr, FileIO.DeleteDirectoryOption.DeleteAllContents) ' remove the directory
            strMessage = ex.Message
        End Try

        Me.Cursor = Cursors.Default
        lblwait.Visible = False
        tspbar.Visible = False
        setstatusstrip()
        If mbfinished Then
            showInfoMessage(getLangMessage("Backup completed"), getLangMessage("Backup completed"), "OK", "")
            If strMessage <> "" Then
                ShowMessageBox(strMessage, "Errors during backup", "OK", "")
            End If
        Else
            showInfoMessage("Backup has been cancelled" & vbCrLf & strMessage, "Backup cancelled", "OK", "")
        End If
        ' Closes whether the backup finished or was cancelled.
        Me.Close()
    End Sub

    Private Sub getPropertiesNew()
        Try
            pimagesclass = VistaDBConn.getAllImages()
            ' get the dbase file
            With My.Computer.FileSystem
                Dim finfo As FileInfo, pstrPath As String
                ' Measures the database file in curDataPath; the click handler copies curDBase.
                finfo = .GetFileInfo(dbConnections.curDataPath & "\PM5jubaldb.vdb5")
                pstrPath = finfo.FullName
                ' dbase is a vista file
                lngFolderSize = finfo.Length + pimagesclass.totSize

                ' now get all annotations
                If .DirectoryExists(picFolder & "\Annotations") Then
                    Dim finfoforAnnot() As FileInfo
                    ' Counts only files directly inside Annotations.
                    finfoforAnnot = .GetDirectoryInfo(picFolder & "\Annotations").GetFiles()
                    For Each finfo In finfoforAnnot
                        lngFolderSize += finfo.Length
                    Next
                End If

            End With
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")   ' "Error"
            ' Rethrows so Backupnew_Shown skips enabling btnBackup.
            Throw
        End Try

        ' Shown in units of 1,000,000 bytes, so 2,500,000 bytes reads 2.50Mb.
        lblSpace.Text = getLangMessage("Space required for backup = ") & Format(lngFolderSize / 1000000, "0.00") & "Mb"
    End Sub

    Private Sub Backupnew_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set on Load so this text is visible while Shown does the slow size scan.
        statusbar.Items(0).Text = getLangMessage("Retrieving space required ...")
    End Sub

    ''' <summary>
    ''' Writes the current data path to the first status item. While that item is at least as wide
    ''' as the strip minus 20 pixels, it drops two characters from the end at a time. It stops when
    ''' the text fits or is empty; the Catch ends the loop if Mid gets a negative length from a
    ''' one-character text.
    ''' </summary>
    Private Sub setStatusStrip()
        statusbar.Items(0).Text = getLangMessage("Current data path: ") & dbConnections.curDataPath
        Dim expectedSize As Integer
        With Me.statusbar
            expectedSize = .Size.Width - 20
            If .Items(0).Visible And expectedSize > 20 And .Items(0).Size.Width >= expectedSize Then
                While (.Items(0).Size.Width >= expectedSize)
                    Try
                        .Items(0).Text = Mid(.Items(0).Text, 1, .Items(0).Text.Length - 2)
                    Catch ex As Exception
                        Exit While
                    End Try
                    If .Items(0).Text = "" Then
                        Exit While
                    End If
                End While
            End If
        End With
    End Sub

    Private Sub Backupnew_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        Try
            getPropertiesNew()
            btnBackup.Enabled = True
        Catch ex As Exception
        End Try
        Me.Cursor = Cursors.Default
        setStatusStrip()
    End Sub
End Class
