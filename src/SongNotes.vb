Imports VistaDB.Provider

''' <summary>
''' Modeless notes window of the current song (SelectSong, FullScreenNew): read-only until Edit;
''' Save writes the notes to the song and to the database.
''' </summary>
Public Class SongNotes
    ''' <summary>
    ''' The song whose notes are shown; it must be set before Save, which writes to its SongID and
    ''' then updates its Notes.
    ''' </summary>
    Public thisSong As Song
    ''' <summary>
    ''' Mirrors the edit state set by setEdit, so callers can tell whether unsaved typing may be in
    ''' the box.
    ''' </summary>
    Public mbEdit As Boolean

    Private Sub SongNotes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Links clicked in the notes go to the shared GlobalVar handler.
        AddHandler rtbNotes.LinkClicked, AddressOf GlobalVar.rtbLink_Clicked
    End Sub

    Private Sub tsEditNotes_Click(sender As Object, e As EventArgs) Handles tsEditNotes.Click
        setEdit(True)
        rtbNotes.Focus()
    End Sub

    Private Sub tsSaveNotes_Click(sender As Object, e As EventArgs) Handles tsSaveNotes.Click
        Try
            Using dbVistaConn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                dbVistaConn.Open()
                Dim dbVistaComm As VistaDBCommand = dbVistaConn.CreateCommand
                ' MaintDate is stamped with the database's own current time on every save.
                dbVistaComm.CommandText = "Update Songs set Notes = @Notes, MaintDate = GETDATE() where SongID = @SongID"
                dbVistaComm.Parameters.AddWithValue("@Notes", rtbNotes.Text)
                dbVistaComm.Parameters.AddWithValue("@SongID", thisSong.SongID)
                dbVistaComm.ExecuteNonQuery()
            End Using
            ' The song object changes only after the update has run, so a failed write leaves
            ' thisSong as it was and the window in edit mode, with the error shown.
            thisSong.Notes = rtbNotes.Text
            setEdit(False)
        Catch ex As Exception
            GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"))
        End Try
    End Sub

    Private Sub tsCancelNotes_Click(sender As Object, e As EventArgs) Handles tsCancelNotes.Click
        CancelEdit()
    End Sub

    ''' <summary>Drops the edit: the song's notes are shown again, read-only.</summary>
    Public Sub CancelEdit()
        ' Discards the typed text by reloading the song's stored notes.
        If thisSong IsNot Nothing Then rtbNotes.Text = thisSong.Notes
        setEdit(False)
    End Sub

    ''' <summary>
    ''' The box is editable, and Save and Cancel are enabled, exactly when Edit is disabled.
    ''' </summary>
    Private Sub setEdit(ByVal bEdit As Boolean)
        mbEdit = bEdit
        rtbNotes.ReadOnly = Not bEdit
        tsEditNotes.Enabled = Not bEdit
        tsSaveNotes.Enabled = bEdit
        tsCancelNotes.Enabled = bEdit
    End Sub
End Class
