''' <summary>
''' Shows the current database file's size, creation time and last-write time, plus the size of its
''' pictures folder, and lets the user pack the database or switch to another one. getProperties
''' fills these labels from the data path in GlobalVar.dbConnections. It runs on load, after a pack
''' and after a database change, so the figures follow the current file. Packing and switching are
''' handed to VistaDBConn. Switching also clears cached song collections, rebuilds the library menu
''' and re-resolves the current user's IDs.
''' </summary>
Public Class DatabaseMaint
    Dim mbInc As Boolean
    Dim pstr As String
    Dim mbUndo As Boolean = False
    ''' <summary>
    ''' Combined byte count of the database file and the files directly in Pics, updated by each
    ''' getProperties call.
    ''' </summary>
    Dim lngFolderSize As Long
    Dim objFolder As IO.DirectoryInfo
    Private Sub DatabaseMaint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnChgDBase.Enabled = True

        getProperties()

    End Sub
    Private Sub getProperties()
        Dim f As Microsoft.VisualBasic.MyServices.FileSystemProxy
        Dim objFile As IO.FileInfo
        Dim strFile As String
        Dim strPath As String

        f = My.Computer.FileSystem

        strPath = GlobalVar.dbConnections.curDataPath

        objFile = My.Computer.FileSystem.GetFileInfo(strPath & "\PM5jubaldb.vdb5")
        If objFile Is Nothing Then
            MessageBox.Show("Cannot find database, please use change database to find", "Database missing", MessageBoxButtons.OK)
            Exit Sub
        End If
        strFile = objFile.FullName

        Try
            lblinfo.Text = objFile.FullName
            ' Bytes are shown as kilobytes with two decimals, so a 2,560,000-byte file reads
            ' 2500.00Kb.
            lblSize.Text = Format(objFile.Length / 1024, "0.00") & "Kb"
            lblCreated.Text = CStr(objFile.CreationTime)
            lblAccess.Text = CStr(objFile.LastWriteTime)
            ' This is assigned rather than added, so the total restarts from the database file on
            ' every refresh before the picture sizes are added.
            lngFolderSize = objFile.Length

        Catch
            MessageBox.Show("Cannot find database, please use change database to find", "Database missing", MessageBoxButtons.OK)
            Exit Sub
        End Try

        Try
            objFolder = New IO.DirectoryInfo(strPath & "\Pics")
            Dim lngFileSize As Long
            lngFileSize = 0
            ' Only files directly in the pics folder are counted. If the folder is missing, the
            ' error is swallowed and lblpicSize is cleared.
            For Each fi As System.IO.FileInfo In objFolder.GetFiles()
                lngFolderSize += fi.Length
                lngFileSize += fi.Length
            Next

            lblpicSize.Text = Format(lngFileSize / 1024, "0.00") & "Kb"
        Catch ex As Exception
            lblpicSize.Text = ""
        End Try

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPack.Click
        If MsgBox(LanguageStrings.getLangMessage(LanguageStrings.getLangMessage("Warning: all current connections will be released. Make sure all other users are aware of this. Continue?")), MsgBoxStyle.YesNo, LanguageStrings.getLangMessage("Confirm proceed")) = vbYes Then
            StatusStrip1.Items(0).Text = LanguageStrings.getLangMessage("Please wait while the database is being packed ...")
            btnPack.Enabled = False

            ' Lets the status text and the disabled button repaint before the blocking pack call
            ' runs.
            System.Windows.Forms.Application.DoEvents()


            VistaDBConn.doPackdb()

            btnPack.Enabled = True
            ' The result is read from GlobalVar.gbPacked. An empty strdbError gives a generic
            ' retry message; otherwise that error text is shown as it is.
            If GlobalVar.gbPacked = False Then

                If VistaDBConn.strdbError = "" Then
                    GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(LanguageStrings.getLangMessage(LanguageStrings.getLangMessage("An attempt to pack the database failed - this may be due to other connections open.")) & vbCrLf & LanguageStrings.getLangMessage("Please try again later when all other connections are closed"), LanguageStrings.getLangMessage("Error"), "OK", "")
                Else
                    GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(VistaDBConn.strdbError, LanguageStrings.getLangMessage("Error"), "OK", "")
                End If

                StatusStrip1.Items(0).Text = ""
            Else
                StatusStrip1.Items(0).Text = LanguageStrings.getLangMessage("Packing completed")
            End If

            ' Refreshes the labels so the size and dates reflect the file after the pack attempt.
            Me.getProperties()

        End If
    End Sub
    Private Sub btnChgDBase_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChgDBase.Click

        ' When chgDBase returns False, the form and all global state are left as they were.
        If VistaDBConn.chgDBase() = False Then

            Exit Sub
        End If

        ' Cached song collections from the previous database are replaced with empty ones, so
        ' stale entries are not reused.
        GlobalVar.curSongs = New Collection
        VistaDBConn.curStatsSongs = New Collection

        getProperties()

        StatusStrip1.Items(0).Text = "Source database changed to " & GlobalVar.dbConnections.curDBase

        MDIMain.SetStatus()

        VistaDBConn.setLibraries()


        MDIMain.createLibMenu()

        ' The user's IDs come from the new connection only when CreateColumns succeeds for their
        ' GUID; otherwise both are set to 0.
        If GlobalVar.dbConnections.CreateColumns(GlobalVar.CurrentUser.userGUID) = True Then
            GlobalVar.CurrentUser.userID = GlobalVar.dbConnections.userID
            GlobalVar.CurrentUser.UserPartID = GlobalVar.dbConnections.userPartID
        Else
            GlobalVar.CurrentUser.userID = 0
            GlobalVar.CurrentUser.UserPartID = 0
        End If

    End Sub
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class
