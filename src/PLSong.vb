''' <summary>
''' One entry of the current playlist: the song and how the playlist shows it (key, capo, font
''' size, display, notes).
''' </summary>
Public Class PLSong
    Private pPLCapoKey As SongKey

    Public Property Details As Song
    Public Property Title As String = ""
    ''' <summary>Naming system of PLCapoKey, set before the capo key is first read.</summary>
    Public Property Eurokey As Integer
    Public Property PLFsize As Single
    Public Property PLDisplayText As String = ""
    Public Property PLCapoDisplayText As String = ""
    Public Property PLTransVal As Integer
    ''' <summary>0 chords, 1 music, 2 both.</summary>
    Public Property PLdefaultDisplay As Integer
    Public Property PLcurDisplay As Integer
    Public Property PLDisplayMusic As Boolean
    Public Property PLDisplayBoth As Boolean
    Public Property PLDisplayCapoChords As Boolean
    Public Property PLNotes As String = ""

    Public Property PLCapoKey As SongKey
        Get
            If pPLCapoKey Is Nothing Then pPLCapoKey = New SongKey(Eurokey)
            Return pPLCapoKey
        End Get
        Set(ByVal value As SongKey)
            pPLCapoKey = value
        End Set
    End Property
End Class
