''' <summary>
''' Bible holds one scripture reference: book ID and description, the book's chapter count, a
''' chapter, a verse string and a full reference string. Biblerefs is a strongly typed
''' CollectionBase list of these references. Lookups and removal match by object reference, since
''' Bible does not override Equals.
''' </summary>
Public Class Bible
    Private pBookID As Integer
    Private pBookDesc As String
    Private pNumChapters As Integer
    Private pChapter As Integer
    ''' <summary>
    ''' Verses is free text, so no verse format or range is enforced here.
    ''' </summary>
    Private pVerses As String
    ''' <summary>
    ''' BibleString is not built from the other fields; callers set it themselves.
    ''' </summary>
    Private pBibleString As String
    Property BibleString As String
        Get
            Return pBibleString
        End Get
        Set(ByVal Value As String)
            pBibleString = Value
        End Set
    End Property
    Property Verses As String
        Get
            Return pVerses
        End Get
        Set(ByVal Value As String)
            pVerses = Value
        End Set
    End Property
    Property Chapter As Integer
        Get
            Return pChapter
        End Get
        Set(ByVal value As Integer)
            pChapter = value
        End Set
    End Property
    Property BookID As Integer
        Get
            Return pBookID
        End Get
        Set(ByVal Value As Integer)
            pBookID = Value
        End Set
    End Property
    Property BookDesc As String
        Get
            Return pBookDesc
        End Get
        Set(ByVal Value As String)
            pBookDesc = Value
        End Set
    End Property
    ''' <summary>
    ''' NumChapters is not checked against Chapter, so a chapter above the count is accepted.
    ''' </summary>
    Property NumChapters As Integer
        Get
            Return pNumChapters
        End Get
        Set(ByVal Value As Integer)
            pNumChapters = Value
        End Set
    End Property
End Class
Public Class Biblerefs
    Inherits CollectionBase
    Default Property Item(ByVal index As Integer) As Bible
        Get
            ' Index must be between 0 and Count-1, otherwise CollectionBase throws
            ' ArgumentOutOfRangeException.
            Return CType(List(index), Bible)
        End Get
        Set(ByVal Value As Bible)
            List(index) = Value
        End Set
    End Property
    Public Function IndexOf(ByVal value As Bible) As Integer
        ' Returns -1 when the reference object is not in the list.
        Return List.IndexOf(value)
    End Function

    Public Function Add(ByVal value As Bible) As Integer
        ' Returns the zero-based position of the newly appended reference.
        Return List.Add(value)
    End Function

    Public Function Remove(ByVal value As Bible) As Integer
        List.Remove(value)
    End Function
End Class
