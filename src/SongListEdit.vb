''' <summary>
''' The list editor of the song editor pages (titles, authors, topics, libraries, Bible
''' references). The page fills lbItems and handles the buttons itself.
''' </summary>
Public Class SongListEdit

End Class
