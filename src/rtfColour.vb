''' <summary>
''' A colour set for chord sheets: chord and lyric colours as RGB parts, as RTF colour-table
''' entries ("\redR\greenG\blueB") and as Colors, the background, and the print font size.
''' </summary>
Public Class rtfColour
    Public Property ChordR As Integer
    Public Property ChordG As Integer
    Public Property ChordB As Integer
    Public Property TextR As Integer
    Public Property TextG As Integer
    Public Property TextB As Integer
    Public Property ChordColour As String
    Public Property textColour As String
    Public Property ChordCol As Color
    Public Property Textcol As Color
    Public Property BackColour As Color = Color.White
    Public Property fSize As Single = 12
End Class
