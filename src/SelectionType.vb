''' <summary>Values of FullScreenNew.listType for the song lists (0 also serves the playlist).</summary>
Public Enum SelectionType
    Titles = 0
    First_Lines = 1
End Enum
