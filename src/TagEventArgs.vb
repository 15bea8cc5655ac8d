''' <summary>
''' Raised by the song editor panels when their Tag changes, so SongEditor can enable Save.
''' </summary>
Public Class TagEventArgs
    Inherits EventArgs
    Public ReadOnly Property Tag As Object

    Public Sub New(ByVal tag As Object)
        Me.Tag = tag
    End Sub
End Class
