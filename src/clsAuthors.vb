''' <summary>
''' Author is a plain holder for an author's ID and name parts, and Authors is a strongly typed list
''' of them built on CollectionBase. Items are added, found and removed by object reference, since
''' Author does not override Equals.
''' </summary>
Public Class Author
    Private pAuthorID As Integer
    Private pSurname As String
    Private pForename As String
    ''' <summary>
    ''' AuthorName is stored separately, so setting Surname or Forename does not change it.
    ''' </summary>
    Private pAuthorName As String
    Property AuthorName As String
        Get
            Return pAuthorName
        End Get
        Set(ByVal value As String)
            pAuthorName = value
        End Set
    End Property
    Property AuthorID As Integer
        Get
            Return pAuthorID
        End Get
        Set(ByVal Value As Integer)
            pAuthorID = Value
        End Set
    End Property
    Property Surname As String
        Get
            Return pSurname
        End Get
        Set(ByVal Value As String)
            pSurname = Value
        End Set
    End Property
    Property Forename As String
        Get
            Return pForename
        End Get
        Set(ByVal Value As String)
            pForename = Value
        End Set
    End Property
End Class

Public Class Authors
    Inherits CollectionBase
    Default Property Item(ByVal index As Integer) As Author
        Get
            ' CollectionBase throws ArgumentOutOfRangeException for an index outside 0 to Count-1.
            Return CType(List(index), Author)
        End Get
        Set(ByVal Value As Author)
            List(index) = Value
        End Set
    End Property
    Public Function IndexOf(ByVal value As Author) As Integer
        ' Returns -1 when the author is not in the list, and matches by reference.
        Return List.IndexOf(value)
    End Function

    Public Function Add(ByVal value As Author) As Integer
        ' Returns the zero-based position at which the author was appended.
        Return List.Add(value)
    End Function

    Public Function Remove(ByVal value As Author) As Integer
        List.Remove(value)
    End Function
End Class
