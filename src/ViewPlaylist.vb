Imports VistaDB.Provider

''' <summary>
''' Preview of a saved playlist: its song titles in playlist order. OK asks the caller to open it.
''' </summary>
Public Class ViewPlaylist

    Public Sub New(ByVal plid As Integer)
        InitializeComponent()
        Try
            Using conn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                conn.Open()
                Dim cmd As VistaDBCommand = conn.CreateCommand
                cmd.CommandText = "Select Title from PlaylistDetails where PLID = @PLID order by posn"
                cmd.Parameters.AddWithValue("@PLID", plid)
                Using rdr As VistaDBDataReader = cmd.ExecuteReader()
                    While rdr.Read()
                        lbSongs.Items.Add(rdr(0).ToString)
                    End While
                End Using
            End Using
        Catch ex As Exception
            GlobalVar.ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"))
        End Try
    End Sub
End Class
