''' <summary>
''' Exposes one publicly writable ImageList, created with each new instance.
''' </summary>
Public Class SongIconEdit

    Public imgList As New ImageList

End Class
