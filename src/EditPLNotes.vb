' Edits two notes for one song: its note on the current playlist line and its general song note.
' Both are saved to a VistaDB database and copied into the in-memory playlist and song
' collections. Callers must set thisSong and thisPLsong before the form loads, because Load fills
' the two rich text boxes from them. Save runs SaveNotes and closes with OK only when the Songs
' update succeeded. A menu item can start the on-screen keyboard, which is killed when the form
' closes.
Imports System.IO
Imports VistaDB
Imports VistaDB.Provider


Public Class EditPLNotes
    Public thisSong As Song
    Public thisPLsong As PLSong
    Public mbEdit As Boolean
    ''' <summary>
    ''' A value of zero or less skips the PlaylistDetails update, but the in-memory playlist lines
    ''' are still changed.
    ''' </summary>
    Public thisPLID As Integer = 0
    Private mbSuccess As Boolean
    Public mbFirst As Boolean = False

    ''' <summary>
    ''' Kept so a second menu click does not start another keyboard, and so that closing the form
    ''' can kill it.
    ''' </summary>
    Private oskProcess As Process

    Private Sub tsSave_Click(sender As Object, e As EventArgs) Handles tsbSave.Click
        SaveNotes()
        ' On failure the dialog stays open with the edits intact; SaveNotes has already reported
        ' any exception.
        If mbSuccess = True Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub tsCancelEdit_Click(sender As Object, e As EventArgs) Handles tsbCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SaveNotes()
        'save song notes and playlist line notes
        Dim s As PLSong
        ' Reset at the start of each attempt so an earlier success cannot carry over.
        mbSuccess = False
        Using dbVistaConn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            dbVistaConn.Open()
            Dim dbVistaComm As VistaDBCommand = dbVistaConn.CreateCommand
            Try

                With dbVistaComm
                    .CommandType = CommandType.Text
                    .Parameters.Add("@SongID", VistaDBType.Int)
                    .Parameters.Add("@Notes", VistaDBType.Memo)
                    ' The same @SongID and @Notes parameters serve both updates; only the @Notes
                    ' value and the command text change between them.
                    .Parameters("@SongID").Value = thisSong.SongID

                    If thisPLID > 0 Then
                        'update notes for the playlist
                        dbVistaComm.Parameters("@Notes").Value = rtbPLNotes.Text
                        dbVistaComm.Parameters.Add("@PLID", VistaDBType.Int)
                        dbVistaComm.Parameters("@PLID").Value = thisPLID
                        dbVistaComm.CommandText = "Update PlaylistDetails set Notes = @Notes where SongID = @SongID and PLID = @PLID"
                        dbVistaComm.ExecuteNonQuery()
                        ' @PLID is removed so the Songs update that follows carries only the
                        ' parameters its text uses.
                        dbVistaComm.Parameters.RemoveAt("@PLID")
                    End If
                    'change playlist line notes for playlist line
                    For Each s In GlobalVar.curPlaylist.SongList
                        ' Every line with this SongID gets the note, so a song listed twice in the
                        ' playlist shows the same text on both lines.
                        If s.Details.SongID = thisSong.SongID Then
                            s.PLNotes = rtbPLNotes.Text
                            GlobalVar.curPlaylist.SongList.Item(GlobalVar.curPlaylist.SongList.IndexOf(s)).PLNotes = rtbPLNotes.Text
                        End If
                    Next

                    'update song notes
                    dbVistaComm.Parameters("@Notes").Value = rtbSNotes.Text
                    dbVistaComm.CommandText = "Update Songs set Notes = @Notes, MaintDate = GETDATE() where SongID = @SongID"
                    ' Exactly one updated row counts as success; an unknown SongID updates zero
                    ' rows and leaves mbSuccess False with no message.
                    If dbVistaComm.ExecuteNonQuery = 1 Then
                        'successfully saved
                        mbSuccess = True
                        thisSong.SongID.ToString()
                        ' curSongs is keyed by SongID as a string, and its item is cast to Song to
                        ' update the cached notes.
                        CType(GlobalVar.curSongs.Item(thisSong.SongID.ToString), Song).Notes = rtbSNotes.Text
                    End If

                End With

            Catch ex As Exception
                mbSuccess = False
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
            dbVistaConn.Close()
        End Using


    End Sub

    Private Sub btnStoPL_Click(sender As Object, e As EventArgs) Handles btnStoPL.Click
        ' Copies Rtf so formatting carries across, although SaveNotes stores only the plain Text.
        rtbPLNotes.Rtf = rtbSNotes.Rtf
    End Sub

    Private Sub btnPLtoS_Click(sender As Object, e As EventArgs) Handles btnPLtoS.Click
        rtbSNotes.Rtf = rtbPLNotes.Rtf
    End Sub

    Private Sub EditPLNotes_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        CloseKeyboard()
    End Sub

    Private Sub EditPLNotes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        rtbPLNotes.Text = thisPLsong.PLNotes
        rtbSNotes.Text = thisSong.Notes

        'open weblinks clicked in the notes
        AddHandler rtbPLNotes.LinkClicked, AddressOf GlobalVar.rtbLink_Clicked
        AddHandler rtbSNotes.LinkClicked, AddressOf GlobalVar.rtbLink_Clicked
    End Sub
#Region "OSK"

    Private Sub tsmOSK_Click(sender As Object, e As EventArgs) Handles tsmOSK.Click
        OpenKeyboard()

    End Sub
    ''' <summary>
    ''' On 64-bit Windows, file system redirection is turned off only around Process.Start, so that
    ''' osk.exe resolves to the native system copy, and is then restored.
    ''' </summary>
    Private Declare Function Wow64DisableWow64FsRedirection Lib "kernel32" (ByRef oldvalue As Long) As Boolean
    Private Declare Function Wow64RevertWow64FsRedirection Lib "kernel32" (ByVal oldvalue As Long) As Boolean
    Public Sub OpenKeyboard()

        Dim winDir As String = System.Environment.GetFolderPath(Environment.SpecialFolder.SystemX86)
        Dim tmpDir As String = String.Empty
        Dim OSKExe As String = Path.Combine(winDir, "osk.exe")
        Dim OldValue As Long = 0
        ' A keyboard process that has already exited is closed to release its handle before a new
        ' one is started.
        If oskProcess Is Nothing OrElse oskProcess.HasExited Then
            If oskProcess IsNot Nothing AndAlso oskProcess.HasExited Then
                oskProcess.Close()
            End If
        Try
            If Is64bitOS() Then

                Wow64DisableWow64FsRedirection(OldValue)
            End If
            oskProcess = Process.Start("osk.exe")
            If Is64bitOS() Then
                Wow64RevertWow64FsRedirection(OldValue)
            End If
        Catch ex As Exception
            ' Redirection is reverted again here so it does not stay off after a failed start;
            ' errors from the revert itself are ignored.
            Try
                If Is64bitOS() Then
                    Wow64RevertWow64FsRedirection(OldValue)
                End If
            Catch x As Exception
            End Try
            GlobalVar.showWarningMessagbox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
        End If 'oskProcess is nothing or oskprocess.hasexited
    End Sub
    Private Function Is64bitOS() As Boolean
        Dim ReturnValue As Boolean
        ' The ProgramFiles(x86) environment variable exists only on 64-bit Windows, so a non-empty
        ' value means a 64-bit system.
        If Len(Environ("ProgramFiles(x86)")) > 1 Then
            ReturnValue = True
        Else
            ReturnValue = False
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Kills the keyboard if it is still running, releases it and clears the field so OpenKeyboard
    ''' can start a new one; exceptions are swallowed so closing the form is never blocked.
    ''' </summary>
    Private Sub CloseKeyboard()

        Try

            '*****OSK code*****
            If oskProcess IsNot Nothing Then
                If Not oskProcess.HasExited Then
                    oskProcess.Kill()
                End If
                oskProcess.Close()
                oskProcess = Nothing
            End If
            '*****End OSK Code*****
        Catch ex As Exception


        End Try
    End Sub

#End Region

End Class
