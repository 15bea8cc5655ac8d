'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlRootAttribute("VeldaRaDataSet"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class VeldaRaDataSet
    Inherits Global.System.Data.DataSet
    
    Private tablePlaylists As PlaylistsDataTable
    
    Private tablePlaylistDetails As PlaylistDetailsDataTable
    
    Private tableTopics As TopicsDataTable
    
    Private tableSongBook As SongBookDataTable
    
    Private tableallAuthors As allAuthorsDataTable
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.InitClass
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Public ReadOnly Property Playlists() As PlaylistsDataTable
        Get
            Return Me.tablePlaylists
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Public ReadOnly Property PlaylistDetails() As PlaylistDetailsDataTable
        Get
            Return Me.tablePlaylistDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Public ReadOnly Property Topics() As TopicsDataTable
        Get
            Return Me.tableTopics
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Public ReadOnly Property SongBook() As SongBookDataTable
        Get
            Return Me.tableSongBook
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Public ReadOnly Property allAuthors() As allAuthorsDataTable
        Get
            Return Me.tableallAuthors
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "VeldaRaDataSet"
        Me.tablePlaylists = New PlaylistsDataTable()
        MyBase.Tables.Add(Me.tablePlaylists)
        Me.tablePlaylistDetails = New PlaylistDetailsDataTable()
        MyBase.Tables.Add(Me.tablePlaylistDetails)
        Me.tableTopics = New TopicsDataTable()
        MyBase.Tables.Add(Me.tableTopics)
        Me.tableSongBook = New SongBookDataTable()
        MyBase.Tables.Add(Me.tableSongBook)
        Me.tableallAuthors = New allAuthorsDataTable()
        MyBase.Tables.Add(Me.tableallAuthors)
    End Sub
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class PlaylistsDataTable
        Inherits Global.System.Data.DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Playlists"
            Me.InitClass
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Private Sub InitClass()
            Me.Columns.Add(New Global.System.Data.DataColumn("PLName", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("Playlistname", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("CreateDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("MaintDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("PLID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class PlaylistDetailsDataTable
        Inherits Global.System.Data.DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "PlaylistDetails"
            Me.InitClass
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Private Sub InitClass()
            Me.Columns.Add(New Global.System.Data.DataColumn("PLID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("SongID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("SongKey", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("UseImage", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("Notes", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("FSize", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("ImgtoPage", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("CreateDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("LyricsFile", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("DefaultDisplay", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("SongType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("Background", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("posn", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("PowerPointPath", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("SongFile", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("keyFlat", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("Title", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("TransVal", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("CapoKey", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("DisplayCapo", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element))
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class TopicsDataTable
        Inherits Global.System.Data.DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Topics"
            Me.InitClass
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Private Sub InitClass()
            Me.Columns.Add(New Global.System.Data.DataColumn("TopicID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("Topic", GetType(String), Nothing, Global.System.Data.MappingType.Element))
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class SongBookDataTable
        Inherits Global.System.Data.DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "SongBook"
            Me.InitClass
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Private Sub InitClass()
            Me.Columns.Add(New Global.System.Data.DataColumn("SongID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("SongNo", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("BookName", GetType(String), Nothing, Global.System.Data.MappingType.Element))
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class allAuthorsDataTable
        Inherits Global.System.Data.DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "allAuthors"
            Me.InitClass
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")>  _
        Private Sub InitClass()
            Me.Columns.Add(New Global.System.Data.DataColumn("AuthorID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("Authorname", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("Forename", GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Me.Columns.Add(New Global.System.Data.DataColumn("Surname", GetType(String), Nothing, Global.System.Data.MappingType.Element))
        End Sub
    End Class
End Class
