''' <summary>
''' One sheet-music page of a song part, as stored in the SongImages table.
''' </summary>
Public Class SongImages
    Public Property thisImagePath As String = ""
    Public Property pageAnnotPath As String = ""
    Public Property pageJumpMark As String = ""
    Public Property JumpMarkType As Integer
End Class

Public Class MusicPage
    Inherits SongImages
    Public Property PageNoPart As Integer
    Public Property PageNoImg As Integer
    Public Property PageNoAnnot As Integer
    Public Property PartId As Integer
End Class
