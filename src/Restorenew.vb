''' <summary>
''' Restores the database and sheet music from a chosen backup folder. One button handler runs the
''' whole sequence: release pooled connections, confirm twice, pick and check the folder, and save a
''' copy of the current database under the data path's backups folder. It then overwrites the live
''' database, resets cached song collections and user IDs, and copies the backup's Pics folder into
''' picFolder. setStatusStrip puts the data path back in the status bar and shortens it to fit; it
''' runs on load, after failures and at the end.
''' </summary>
Public Class Restorenew
    Dim mbInc As Boolean, pstr As String
    Dim mbUndo As Boolean = False
    Dim lngFolderSize As Long
    Dim objFolder As System.IO.DirectoryInfo
    Private Sub btnBackup_Click(sender As System.Object, e As System.EventArgs) Handles btnBackup.Click
        Dim BackToolFolder As String = dbConnections.curDataPath & "\backups"
        Dim FolderBrowserDialog1 As New FolderBrowserDialog
        ' pstr holds the backup folder; it starts as picFolder and is replaced by the picker's
        ' selection.
        pstr = picFolder
        Try
            ' Opening a connection and clearing all VistaDB pools drops pooled handles on the
            ' database file before it is overwritten. Any exception here is reported as users
            ' still being connected, and the restore stops.
            Using db As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
                VistaDB.Provider.VistaDBConnection.ClearAllPools()
                db.Close()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "All users must be disconnected from the database first." & vbCrLf & "If necessary, close down VeldaRa then restart.")
            Exit Sub
        End Try

        If MsgBox("Are you sure you want to perform a restore?" & vbCrLf & _
                 "WARNING: This will overwrite all songs and playlists currently in VeldaRa" & vbCrLf & _
                  "To keep your existing songs and import new ones, press No and use Import Songs.",
                  MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm Restore") = MsgBoxResult.Yes Then

            Try
                With FolderBrowserDialog1
                    .Description = "Browse for backup folder"
                    .ShowNewFolderButton = False
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        pstr = .SelectedPath
                    Else
                        Return
                    End If
                    'NOTE: In this example we used ShowDialog which specifies a modal dialog.
                    'An alternative is to assign a handler for the FolderBrowserDialog.HelpRequest event
                    'and call Show, which displays a modeless dialog.

                End With
                ' Restoring from the live data folder would copy the database onto itself (and empty
                ' it); the picker may give the folder with the other separator.
                If pstr.Replace("\", "/") = dbConnections.curDataPath.Replace("\", "/") Then
                    MsgBox("This is the current location for VeldaRa data!", MsgBoxStyle.Exclamation, "Cannot restore to self")
                    Return
                End If
                ' ValidFolder shows its own message, so a False result just returns.
                If Not ValidFolder(pstr) Then
                    Return
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, getLangMessage("Error"))
                Exit Sub
            End Try

            If MsgBox("Are you sure you want to continue? This will over-write your existing songs including all saved playlists.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm restore") = MsgBoxResult.No Then Exit Sub
            Try
                statusbar.Items(0).Text = "Backing up current database"
                ' Copy Current DB to Backup Folder
                If Not My.Computer.FileSystem.DirectoryExists(BackToolFolder) Then
                    My.Computer.FileSystem.CreateDirectory(BackToolFolder)
                End If

                ' The backup folder name is "PM5Backup", then today's date as dd_MM_yyyy, a space,
                ' and TimeString with colons turned into underscores, because file names cannot
                ' contain colons. For example, 14:07:09 becomes 14_07_09.
                Dim destFile As String = BackToolFolder & "\" & _
                    "PM5Backup" & Format(System.DateTime.Today, "dd_MM_yyyy") & " " & _
                    Replace(TimeString, ":", "_")
                ' A failed copy leads to the continue-anyway prompt below.
                My.Computer.FileSystem.CopyFile(dbConnections.curDBase, destFile & "\PM5jubaldb.vdb5")
            Catch ex As Exception
                setStatusStrip()
                If MsgBox(ex.Message & vbCrLf & "Unable to backup the current database first," & vbCrLf & "Do you want to continue with the restore?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End Try
            ' Restore the DB
            statusbar.Items(0).Text = "Copying files ..."
            Me.Cursor = Cursors.WaitCursor
            btnBackup.Enabled = False
            ' DoEvents lets the status text, cursor and disabled button repaint before the
            ' blocking file copy.
            Application.DoEvents()
            Try
                ' The True argument overwrites the live database file.
                My.Computer.FileSystem.CopyFile(pstr & "\PM5jubaldb.vdb5", dbConnections.curDBase, True)
                ' The cached song collections are emptied so nothing from the old database
                ' survives the restore.
                curSongs = New Collection
                curStatsSongs = New Collection
                setLibraries()
                ' The Boolean from CreateColumns decides the user's IDs: they are taken from
                ' dbConnections on success and set to zero otherwise.
                If dbConnections.CreateColumns(CurrentUser.userGUID) Then
                    CurrentUser.userID = dbConnections.userID
                    CurrentUser.UserPartID = dbConnections.userPartID
                Else
                    CurrentUser.userID = 0
                    CurrentUser.UserPartID = 0
                End If
            Catch ex As Exception
                ' A failed copy undoes the busy state and status text, so the user can try again.
                Me.Cursor = Cursors.Default
                btnBackup.Enabled = True
                gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
                setStatusStrip()
                Exit Sub
            End Try
            'copy sheet to sheet folder
            Me.Cursor = Cursors.WaitCursor
            lblwait.Visible = True
            tspbar.Visible = True
            statusbar.Items(0).Text = "Copying sheet music ..."
            btnBackup.Enabled = False
            Application.DoEvents()
            Try
                ' A failure while copying sheet music is reported; the restore still reports
                ' finished. A backup without pictures has no Pics folder.
                If My.Computer.FileSystem.DirectoryExists(pstr & "\Pics") Then CopyButtonClicked(sender, e, pstr & "\Pics", picFolder, tspbar)
            Catch ex As Exception
                gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
            End Try
            Me.Cursor = Cursors.Default
            lblwait.Visible = False
            tspbar.Visible = False
            setStatusStrip()
            MsgBox("Restore finished", MsgBoxStyle.Information)
            MDIMain.createLibMenu()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' A folder counts as a backup only when it holds PM5jubaldb.vdb5. Otherwise the user is told
    ''' why, and False is returned.
    ''' </summary>
    Private Function ValidFolder(ByVal strFolder As String) As Boolean
        If Not My.Computer.FileSystem.FileExists(strFolder & "\PM5jubaldb.vdb5") Then
            MsgBox(getLangMessage("This folder does not contain a VeldaRa 5 database.") & vbCrLf & _
                   getLangMessage("This is not a valid backup folder."), vbInformation,
                   getLangMessage("Invalid backup folder"))
            Return False
        End If
        Return True
    End Function
    Private Sub Backupnew_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        btnBackup.Enabled = True
        setStatusStrip()
    End Sub
    ''' <summary>
    ''' The strip's first item shows the data path. When that item is visible, the strip is wider
    ''' than 40, and the item is at least 20 narrower than the strip, its text loses two characters
    ''' per pass until it fits. For example, on a 300-wide strip the limit is 280. The loop relies
    ''' on the item's width shrinking with its text. It also stops on empty text or when Mid throws
    ''' for a length below zero.
    ''' </summary>
    Private Sub setStatusStrip()
        statusbar.Items(0).Text = getLangMessage("Current data path: ") & dbConnections.curDataPath
        With Me.statusbar
            Dim i As Integer = .Size.Width - 20
            If .Items(0).Visible And i > 20 And .Items(0).Size.Width >= i Then
                While .Items(0).Size.Width >= i
                    Try
                        .Items(0).Text = Mid(.Items(0).Text, 1, .Items(0).Text.Length - 2)
                    Catch
                        Exit While
                    End Try
                    If .Items(0).Text = "" Then Exit While
                End While
            End If
        End With
    End Sub

End Class
