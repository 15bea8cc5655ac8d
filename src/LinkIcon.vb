Imports VistaDB.Provider

''' <summary>
''' A link icon of the icon library (LinkIcons), or one attached to a song as a link (SongLinks).
''' The icon picture is ImageBytes (PNG bytes).
''' </summary>
Public Class LinkIcon
    Public Property iconID As Integer
    Public Property LinkID As Integer
    Public Property iconGUID As String = ""
    Public Property LinkName As String = ""
    Public Property LinkURL As String = ""
    Public Property DefaultName As String = ""
    Public Property DefaultURL As String = ""
    Public Property canAssignIcon As Boolean
    Public Property canEditSongLink As Boolean
    Public Property isSongLink As Boolean
    Public Property ImageBytes As Byte()

    ''' <summary>
    ''' Runs sp_LinkIcons for action "insert" (iconID becomes the new row's), "update" (name and
    ''' address) or "updateicon" (also the picture). False when it fails.
    ''' </summary>
    Public Function spLinkIconUpdated(ByVal action As String) As Boolean
        Try
            Using conn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                conn.Open()
                Dim cmd As VistaDBCommand = conn.CreateCommand()
                With cmd
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "sp_LinkIcons"
                    .Parameters.AddWithValue("@pvchAction", action)
                    .Parameters.Add("@iconID", VistaDB.VistaDBType.Int).Value = iconID
                    .Parameters.Add("@LinkIcon", VistaDB.VistaDBType.Image).Value = If(ImageBytes Is Nothing, CObj(DBNull.Value), ImageBytes)
                    .Parameters.Add("@iconGUID", VistaDB.VistaDBType.NVarChar).Value = iconGUID
                    .Parameters.Add("@name", VistaDB.VistaDBType.NVarChar).Value = DefaultName
                    .Parameters.Add("@url", VistaDB.VistaDBType.NVarChar).Value = DefaultURL
                    .Parameters.Add("@CanAssign", VistaDB.VistaDBType.Bit).Value = canAssignIcon
                    .Parameters.Add("@IDENTITY", VistaDB.VistaDBType.Int).Direction = ParameterDirection.Output
                    .ExecuteNonQuery()
                    If action = "insert" Then iconID = CInt(.Parameters("@IDENTITY").Value)
                End With
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Attaches this icon to song songID as a link ("insert"). False when it fails.</summary>
    Public Function spSongLinkUpdated(ByVal action As String, ByVal songID As Integer) As Boolean
        If action <> "insert" Then Return False
        Try
            Using conn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                conn.Open()
                Dim cmd As VistaDBCommand = conn.CreateCommand()
                With cmd
                    .CommandText = "INSERT INTO SongLinks(SongID, IconID, LinkName, LinkURL, CanEdit) VALUES(@SongID, @IconID, @LinkName, @LinkURL, @CanEdit)"
                    .Parameters.AddWithValue("@SongID", songID)
                    .Parameters.AddWithValue("@IconID", iconID)
                    .Parameters.AddWithValue("@LinkName", LinkName)
                    .Parameters.AddWithValue("@LinkURL", LinkURL)
                    .Parameters.AddWithValue("@CanEdit", canEditSongLink)
                    .ExecuteNonQuery()
                End With
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
