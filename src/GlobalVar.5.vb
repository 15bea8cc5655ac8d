' Sets up the data folder that holds the song database and its sample media, and offers a few
' shared helpers. initialisedb loops: it points dbConnections at the user's saved database, copies
' the template database and the sample Audio and Pics folders from the application folder where
' they are missing, and asks for another folder when the check fails. changedb does the same once,
' for a later failure. Both write the module-level paths, reset curSongs and curStatsSongs, and
' save the chosen location through CurrentUser. The other members build a library SQL filter,
' translate note names, rebuild a song's keys and show the custom message forms.
Partial Module GlobalVar

    ''' <summary>
    ''' Repeats until the database file and sample folders check out. If the user cancels, it sets
    ''' gDBnotfound and returns without running the set-up after the loop. If the folder dialog is
    ''' left empty, the process ends.
    ''' </summary>
    Sub initialisedb()
        Dim strAsk As String = "VeldaRa cannot access the database " & CurrentUser.dBaseName & vbNewLine _
                            & "It may be temporarily unavailable, in which case you could try again later." & vbNewLine _
                            & "Alternatively, do you want to select a different folder for your data storage?" & vbNewLine _
                            & vbNewLine & "You must have read/write access to the data folder."
        dbConnections = New dbConClass
        ' The file and folder names below are appended straight onto this path, with no separator
        ' added.
        VistaDBConn.strbasedir = System.AppDomain.CurrentDomain.BaseDirectory 'VB.NET Find the Root Folder of an Application
        Dim blnValid As Boolean = False
        Do Until blnValid
            Try
                ' dataPath is read back from dbConnections after curDBase is set, so the media
                ' folders follow whatever folder it derives.
                dbConnections.curDBase = CurrentUser.dBaseName
                dataPath = dbConnections.curDataPath
                audioFolder = dataPath & "\Audio"
                defpicFolder = dataPath & "\Pics"
                Try
                    ' The template is copied only when no database exists there, so an existing
                    ' database is never overwritten.
                    If Not My.Computer.FileSystem.FileExists(dataPath & "\PM5jubaldb.vdb5") Then _
                       My.Computer.FileSystem.CopyFile(VistaDBConn.strbasedir & "PM5jubaldb.vdb5", dataPath & "\PM5jubaldb.vdb5")
                    Dim thFile As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(dataPath & "\PM5jubaldb.vdb5")
                    If Not thFile Is Nothing Then
                        ' A file of 5000 bytes or less counts as invalid, and the loop then offers
                        ' another folder. For example, a 0-byte file leaves blnValid False, and
                        ' the sample folders are not created.
                        If thFile.Length > 5000 Then
                            ' Samples are copied only into a folder that does not exist yet. An
                            ' existing Audio folder is left as it is, even if it is empty.
                            If Not My.Computer.FileSystem.DirectoryExists(audioFolder) Then
                                My.Computer.FileSystem.CreateDirectory(audioFolder)
                                My.Computer.FileSystem.CopyDirectory(VistaDBConn.strbasedir & "Samples\Audio", audioFolder)
                            End If
                            If Not My.Computer.FileSystem.DirectoryExists(defpicFolder) Then
                                My.Computer.FileSystem.CreateDirectory(defpicFolder)
                                My.Computer.FileSystem.CopyDirectory(VistaDBConn.strbasedir & "Samples\Pics", defpicFolder)
                            End If
                            blnValid = True
                        End If
                    End If
                Catch ex As Exception
                    ' Any file error, such as no write access to the folder, falls through to the
                    ' prompt below.
                    blnValid = False
                End Try

                If blnValid Then
                    Try
                        ' Registers the folder under the AppDomain's "DataDirectory" key. If this
                        ' throws, the attempt is treated as failed.
                        AppDomain.CurrentDomain.SetData("DataDirectory", dbConnections.curDataPath)
                        blnValid = True
                    Catch ex As Exception
                        blnValid = False
                    End Try
                End If

            Catch ex As Exception
                blnValid = False
            End Try
            If Not blnValid Then
                ' The Cancel button of the custom box carries the "No" text. Choosing it sets
                ' gDBnotfound and returns without the set-up after the loop.
                If ShowMessageBox(strAsk & vbNewLine & getLangMessage("Select alternative location?"), getLangMessage("Select location"), getLangString("Yes"), getLangString("No")) = DialogResult.Cancel Then
                    gDBnotfound = True
                    Exit Sub
                End If
                ' An empty string means the dialog was cancelled or failed, and End then stops the
                ' process at once.
                dataPath = OtherDefaultDB()
                If dataPath = "" Then
                    End
                End If
                ' Saves the new database name before looping, so the next pass tries this folder
                ' and the prompt repeats until a folder passes or the user gives up.
                CurrentUser.dBaseName = dataPath & "\PM5jubaldb.vdb5"
                CurrentUser.SaveDBaseName()
            End If
        Loop

        ' Reached only after a successful pass. picFolder gets the same path as defpicFolder.
        picFolder = dbConnections.curDataPath & "\Pics"
        curSongs = New Collection
        curStatsSongs = New Collection
        setLibraries()
        ' When CreateColumns returns True, the user's IDs are copied from dbConnections. Otherwise
        ' both IDs are set to 0.
        If dbConnections.CreateColumns(CurrentUser.userGUID) Then
            CurrentUser.userID = dbConnections.userID
            CurrentUser.UserPartID = dbConnections.userPartID
        Else
            CurrentUser.userID = 0
            CurrentUser.UserPartID = 0
        End If
    End Sub

    ''' <summary>
    ''' A single-attempt variant with no size check and no retry. Choosing No requests the
    ''' application to exit, and the function still returns False, since Application.Exit does not
    ''' stop this method.
    ''' </summary>
    Function changedb() As Boolean
        If MessageBox.Show("VeldaRa cannot access the database " & CurrentUser.dBaseName & vbNewLine _
                            & "It may be temporarily unavailable, in which case you could try again later." & vbNewLine _
                         & "Alternatively, do you want to select a different folder for your data storage?" & vbNewLine _
                            & vbNewLine & "You must have read/write access to the data folder." & vbNewLine _
                         & "If you choose No, VeldaRa will then close.",
                          getLangString("Select alternative location"), MessageBoxButtons.YesNo) = DialogResult.No Then
            Try
                Application.Exit()
            Catch ex As Exception
                End
            End Try
            Return False
        End If

        dataPath = OtherDefaultDB()

        ' Keeping the old location is not allowed to continue: the message is shown and the
        ' process ends.
        If dataPath = "" Then
            MessageBox.Show("You have chosen to keep the location " & dbConnections.curDataPath & vbNewLine & "VeldaRa will now close - try again later.",
                            getLangMessage("Close VeldaRa"))
            End
        End If
        ' The new database name is saved before the copies are tried. If a later step throws, the
        ' saved location already points to the new folder, and the error text is shown and False
        ' returned.
        Try
            CurrentUser.dBaseName = dataPath & "\PM5jubaldb.vdb5"
            CurrentUser.SaveDBaseName()
            dbConnections.curDBase = CurrentUser.dBaseName
            dataPath = dbConnections.curDataPath
            audioFolder = dataPath & "\Audio"
            defpicFolder = dataPath & "\Pics"

            If Not My.Computer.FileSystem.FileExists(dataPath & "\PM5jubaldb.vdb5") Then _
                My.Computer.FileSystem.CopyFile(VistaDBConn.strbasedir & "PM5jubaldb.vdb5", dataPath & "\PM5jubaldb.vdb5")
            If Not My.Computer.FileSystem.DirectoryExists(audioFolder) Then
                My.Computer.FileSystem.CreateDirectory(audioFolder)
                My.Computer.FileSystem.CopyDirectory(VistaDBConn.strbasedir & "Samples\Audio", audioFolder)
            End If
            If Not My.Computer.FileSystem.DirectoryExists(defpicFolder) Then
                My.Computer.FileSystem.CreateDirectory(defpicFolder)
                My.Computer.FileSystem.CopyDirectory(VistaDBConn.strbasedir & "Samples\Pics", defpicFolder)
            End If
            AppDomain.CurrentDomain.SetData("DataDirectory", dbConnections.curDataPath)
            picFolder = dbConnections.curDataPath & "\Pics"
            curSongs = New Collection
            curStatsSongs = New Collection
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, getLangMessage("Error"))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the chosen folder path, or an empty string if the dialog is cancelled or anything
    ''' throws. Both callers read the empty string as the user giving up.
    ''' </summary>
    Private Function OtherDefaultDB() As String
        OtherDefaultDB = ""
        Dim FileDialog1 As FolderBrowserDialog = New FolderBrowserDialog()

        Try
            With FileDialog1
                .Description = getLangMessage("Browse for folder")
                .ShowNewFolderButton = True
                If .ShowDialog = DialogResult.OK Then
                    Try
                        OtherDefaultDB = .SelectedPath
                    Catch ex As Exception
                        OtherDefaultDB = ""
                    End Try
                Else : OtherDefaultDB = ""
                End If
            End With
        Catch ex As Exception
            OtherDefaultDB = ""
        End Try
    End Function

    ''' <summary>
    ''' An empty result means no filter. The all-songs library name is recognised in any of its
    ''' three languages.
    ''' </summary>
    Function LibraryFilter() As String
        With CurrentUser
            Select Case .currentLibrary
                Case "All Songs", "Tous les chants", "Alle Songs"
                    LibraryFilter = ""
                Case Else
                    ' Single quotes in the library name are doubled for the SQL literal. For
                    ' example, Kid's becomes 'Kid''s'.
                    LibraryFilter = "SongID in(select SongID from SongBook where BookName = '" & Replace(CurrentUser.currentLibrary, "'", "''") & "')"
            End Select
        End With
    End Function

    Sub clearCheckedItems(lblist As CheckedListBox)
    End Sub

    ''' <summary>
    ''' Maps French solfège and German note names to English letter names. English names, and any
    ''' name not listed, come back unchanged. For example, "Sib" gives "Bb" and "H" gives "B", while
    ''' "B" is caught by the first case and stays "B".
    ''' </summary>
    Function getEnglishChord(strch As String) As Object
        Select Case strch
            Case "A", "Ab", "A#", "B", "Bb", "C", "C#", "D", "Db", "D#", "E", "Eb", "F", "F#", "G", "Gb", "G#"
                Return strch
            Case "La"
                Return "A"
            Case "Lab", "As"
                Return "Ab"
            Case "La#", "Ais"
                Return "A#"
            Case "Si", "H"
                Return "B"
            Case "Sib"
                Return "Bb"
            Case "Do"
                Return "C"
            Case "Do#", "Cis"
                Return "C#"
            Case "Ré", "Re"
                Return "D"
            Case "Réb", "Reb", "Des"
                Return "Db"
            Case "Ré#", "Re#", "Dis"
                Return "D#"
            Case "Mi"
                Return "E"
            Case "Mib", "Es"
                Return "Eb"
            Case "Fa"
                Return "F"
            Case "Fa#", "Fis"
                Return "F#"
            Case "Sol"
                Return "G"
            Case "Solb", "Ges"
                Return "Gb"
            Case "Sol#", "Gis"
                Return "G#"
            Case Else
                Return strch
        End Select
    End Function


    ''' <summary>
    ''' Replaces the song's SongKey and CapoKey with new objects built for CurrentUser.EuroInd,
    ''' copying the old values across, most of them through validKey. If any step throws, the
    ''' original key objects are put back.
    ''' </summary>
    Sub changeLangKeys(thisSong As Song)
        Dim thisSongKey As New SongKey, thisCapoKey As New SongKey
        Dim oldSongKey As SongKey = Nothing, oldCapoKey As SongKey = Nothing
        Try
            With thisSong
                Dim strCurrentKey As String = .SongKey.CurrentKey
                Dim strOriginalEnharmonic As String = .SongKey.OriginalEnharmonic
                Dim blnIsMinor As Boolean = .SongKey.Minor
                Dim strOriginalKey As String = .SongKey.OriginalKey
                Dim blnOriginalKeyFlat As Boolean = .SongKey.originalkeyFlat
                Dim intTransValue As Integer = .SongKey.TransValue
                Dim strTranceposeKey As String = .SongKey.TransposeKey
                Dim blnIsCMinor As Boolean = .CapoKey.Minor
                Dim strCCurrentKey As String = .CapoKey.CurrentKey
                Dim strCTransposeKey As String = .CapoKey.TransposeKey
                ' The old objects are kept so the Catch block can restore them if building the new
                ' ones fails partway.
                oldSongKey = .SongKey
                oldCapoKey = .CapoKey

                .SongKey = New SongKey(CurrentUser.EuroInd)
                .SongKey.CurrentKey = .SongKey.validKey(strCurrentKey)
                .SongKey.Minor = blnIsMinor
                .SongKey.OriginalEnharmonic = .SongKey.validKey(strOriginalEnharmonic)
                .SongKey.OriginalKey = .SongKey.validKey(strOriginalKey)
                .SongKey.originalkeyFlat = .SongKey.validKey(blnOriginalKeyFlat)
                .SongKey.keyFlat = blnOriginalKeyFlat
                .SongKey.TransValue = intTransValue
                .SongKey.TransposeKey = strTranceposeKey
                ' chgFlat runs last, after CurrentKey and the flat flags have been set on the new
                ' key.
                .SongKey.chgFlat(.SongKey.CurrentKey)

                .CapoKey = New SongKey(CurrentUser.EuroInd)
                .CapoKey.Minor = blnIsCMinor
                ' The capo's current key is copied unchanged, while its transpose key goes through
                ' the song key's validKey.
                .CapoKey.CurrentKey = strCCurrentKey
                .CapoKey.TransposeKey = .SongKey.validKey(strCTransposeKey)
                .CapoKey.chgFlat(.CapoKey.TransposeKey)
            End With
        Catch
            If oldSongKey IsNot Nothing Then thisSong.SongKey = oldSongKey
            If oldCapoKey IsNot Nothing Then thisSong.CapoKey = oldCapoKey
        End Try
    End Sub

    ''' <summary>
    ''' Fills and shows the shared frmMessageBox instance modally and returns the result it closed
    ''' with. Every call overwrites the previous texts. An empty cancel text hides the Cancel
    ''' button, so only OK is offered.
    ''' </summary>
    Public Function ShowMessageBox(strMessage As String, strTitle As String, Optional strOkText As String = "OK", Optional strCancelText As String = "") As DialogResult
        With frmMessageBox
            .TopMost = True
            .tbMessage.Text = strMessage
            .Text = strTitle
            .OK_Button.Text = strOkText
            .Cancel_Button.Text = strCancelText
            If strCancelText = "" Then .Cancel_Button.Visible = False Else .Cancel_Button.Visible = True
            .ShowDialog()
            Return .DialogResult
        End With
    End Function

    ''' <summary>
    ''' Same pattern on the warningMessage form, with the text in a label. Here all four arguments
    ''' must be given.
    ''' </summary>
    Public Function showWarningMessagbox(strMessage As String, strTitle As String, strOKText As String, strCanceltext As String) As DialogResult
        With warningMessage
            .TopMost = True
            .lblmessage.Text = strMessage
            .Text = strTitle
            .OK_Button.Text = strOKText
            .Cancel_Button.Text = strCanceltext
            If strCanceltext = "" Then
                .Cancel_Button.Visible = False
            Else
                .Cancel_Button.Visible = True
            End If

            .ShowDialog()
            Return .DialogResult
        End With
    End Function
    ''' <summary>
    ''' Same pattern on the infoMessage form. By default only an OK button is shown.
    ''' </summary>
    Public Function showInfoMessage(strMessage As String, strTitle As String, Optional strOKText As String = "OK", Optional strCanceltext As String = "") As DialogResult
        With infoMessage
            .TopMost = True
            .lblmessage.Text = strMessage
            .Text = strTitle
            .OK_Button.Text = strOKText
            .Cancel_Button.Text = strCanceltext
            If strCanceltext = "" Then
                .Cancel_Button.Visible = False
            Else
                .Cancel_Button.Visible = True
            End If

            .ShowDialog()
            Return .DialogResult
        End With
    End Function

End Module
