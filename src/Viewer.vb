Public Class Viewer
    ''' <summary>Values of CurrentUser.DisplayMode: 0 chord sheet, 1 music.</summary>
    Public Enum D_Mode
        Chords = 0
        Music = 1
    End Enum
End Class
