''' <summary>
''' Holds only the designer-placed media player control; no code of its own.
''' </summary>
Public Class Form1

End Class
