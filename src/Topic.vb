''' <summary>
''' Holds a topic's integer identifier and its description as two read-write properties, each simply
''' storing and returning a private field.
''' </summary>
Public Class Topic
    Private pTopicID As Integer
    Public Property TopicID() As Integer
        Set(ByVal value As Integer)
            pTopicID = value
        End Set
        Get
            Return pTopicID
        End Get
    End Property
    Private pTopicDesc As String
    Public Property TopicDesc() As String
        Set(ByVal value As String)
            pTopicDesc = value
        End Set
        Get
            Return pTopicDesc
        End Get
    End Property
End Class
