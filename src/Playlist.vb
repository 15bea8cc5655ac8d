Imports VistaDB.Provider

''' <summary>
''' The current playlist: its songs in playing order and, once saved, its row in Playlists.
''' </summary>
Public Class Playlist
    Public Property PLID As Integer
    ''' <summary>At most 30 characters.</summary>
    Public Property PlaylistName As String = ""
    ''' <summary>True when the playlist is stored in the database.</summary>
    Public Property FromDB As Boolean
    Public Property PLIndex As Integer
    Public Property SongList As New PLSongs

    ''' <summary>
    ''' Stores the songs of playlist PLID in list order: its PlaylistDetails rows are replaced,
    ''' with posn counting from 1, in one transaction.
    ''' </summary>
    Public Sub PLSave()
        Using conn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            conn.Open()
            Dim trans As VistaDBTransaction = conn.BeginTransaction()
            Try
                Dim cmd As VistaDBCommand = conn.CreateCommand()
                cmd.Transaction = trans
                cmd.CommandText = "DELETE FROM PlaylistDetails WHERE PLID = @PLID"
                cmd.Parameters.Add("@PLID", VistaDB.VistaDBType.Int).Value = PLID
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE Playlists SET MaintDate = @MaintDate WHERE PLID = @PLID"
                cmd.Parameters.Add("@MaintDate", VistaDB.VistaDBType.DateTime).Value = Date.Now
                cmd.ExecuteNonQuery()
                Dim adapter As New VeldaRaDataSetTableAdapters.PlaylistDetailsTableAdapter
                adapter.Connection = conn
                adapter.Transaction = trans
                For i As Integer = 0 To SongList.Count - 1
                    With SongList(i)
                        adapter.Insert(PLID, .Details.SongID, .Details.SongKey.CurrentKey, .PLdefaultDisplay = 1, .PLNotes, CInt(.PLFsize),
                                       .Details.ImgToPage, Date.Now, .Details.LyricsFile, .PLdefaultDisplay, .Details.SongType, "", i + 1, "",
                                       .Details.SongFile, .Details.SongKey.keyFlat, .Title, .PLTransVal, .PLCapoKey.TransposeKey, .PLDisplayCapoChords)
                    End With
                Next
                ' exportPL and the import match songs by the rows' songGUID, which Insert does not take.
                cmd.CommandText = "UPDATE PlaylistDetails SET songGUID = (SELECT songGUID FROM Songs WHERE Songs.SongID = PlaylistDetails.SongID) WHERE PLID = @PLID"
                cmd.ExecuteNonQuery()
                trans.Commit()
                FromDB = True
            Catch ex As Exception
                trans.Rollback()
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
            End Try
        End Using
    End Sub

    ''' <summary>The playlist's songs; positions count from 0.</summary>
    Public Class PLSongs
        Inherits CollectionBase

        Default Public Property Item(ByVal index As Integer) As PLSong
            Get
                Return CType(List(index), PLSong)
            End Get
            Set(ByVal value As PLSong)
                List(index) = value
            End Set
        End Property

        Public Function IndexOf(ByVal value As PLSong) As Integer
            Return List.IndexOf(value)
        End Function

        Public Function Add(ByVal value As PLSong) As Integer
            Return List.Add(value)
        End Function

        ''' <summary>Removes the song at position index; the later songs move up.</summary>
        Public Sub Remove(ByVal index As Integer)
            List.RemoveAt(index)
        End Sub
    End Class
End Class
