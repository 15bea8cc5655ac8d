''' <summary>
''' Describes one song line: its text, whether it is a chord line and whether it is italic. Each
''' property only stores and returns its backing field; IsItalic starts False, IsChordLine starts
''' False and LineText starts as Nothing.
''' </summary>
Public Class songlines
    Private _ischordline As Boolean
    Public Property IsChordLine() As Boolean
        ' Set and/or Get _ischordline variable depending on which property value is called for
        Get
            Return _ischordline
        End Get
        Set(value As Boolean)
            _ischordline = value
        End Set
    End Property
    Private _linetext As String
    Public Property LineText() As String
        Get
            Return _linetext
        End Get
        Set(value As String)
            _linetext = value
        End Set
    End Property
    Private _isitalic As Boolean = False
    Public Property IsItalic() As Boolean
        Get
            Return _isitalic
        End Get
        Set(value As Boolean)
            _isitalic = value
        End Set
    End Property
End Class
