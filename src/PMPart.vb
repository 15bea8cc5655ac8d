''' <summary>
''' One part (instrument or voice) of a song's sheet music: its pages (MusicPage) in order.
''' Items are Object, so callers may read a page through any variable type.
''' </summary>
Public Class PMPart
    Inherits ArrayList

    Public Property PartID As Integer
    Public Property PMPartName As String = ""
    Public Property ImageKey As String = ""
    ''' <summary>posn of the part's first page in SongImages.</summary>
    Public Property pageStart As Integer

    ''' <summary>Moves the page at srcIdx to dstIdx; the pages between shift by one.</summary>
    Public Sub Move(ByVal srcIdx As Integer, ByVal dstIdx As Integer)
        Dim page As Object = Me(srcIdx)
        RemoveAt(srcIdx)
        Insert(dstIdx, page)
    End Sub
End Class
