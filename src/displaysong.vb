Public Class displaysong
    ''' <summary>
    ''' No range check; a song made with the empty constructor reads 0 here.
    ''' </summary>
    Private _songID As Integer
    Private _title As String
    Private _firstline As String
    Private _author As String
    ''' <summary>
    ''' Kept apart from _author; the class never derives one from the other, so a caller that
    ''' changes one must set the other itself.
    ''' </summary>
    Private _authorlist As String
    Private _songkey As String
    ''' <summary>
    ''' False until assigned, because Boolean is a value type.
    ''' </summary>
    Private _isdefault As Boolean
    Private _copyrightinfo As String
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so on an empty-constructed object category
    ''' reads a string while categorylist still reads Nothing.
    ''' </summary>
    Private _category As String = ""
    Private _categorylist As String

    ''' <summary>
    ''' Stored as text, not as System.Guid, so no format is checked; it starts as an empty string
    ''' like _category.
    ''' </summary>
    Private _songGUID As String = ""


    ''' <summary>
    ''' Date is a value type, so until assigned this holds Date.MinValue rather than Nothing.
    ''' </summary>
    Private _createdate As Date
    ''' <summary>
    ''' Same default as _createdate; nothing here keeps it later than the create date.
    ''' </summary>
    Private _maintdate As Date
    Private _ccli As String
    Private _archiveno As String
    Private _audiopath As String


    Public Property songID() As Integer
        Get
            Return _songID
        End Get
        Set(ByVal value As Integer)
            _songID = value
        End Set
    End Property
    Public Property title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property
    Public Property firstline() As String
        Get
            Return _firstline
        End Get
        Set(ByVal value As String)
            _firstline = value
        End Set
    End Property
    Public Property author() As String
        Get
            Return _author
        End Get
        Set(ByVal value As String)
            _author = value
        End Set
    End Property

    Public Property authorlist() As String
        Get
            Return _authorlist
        End Get
        Set(ByVal value As String)
            _authorlist = value
        End Set
    End Property

    Public Property songkey() As String
        Get
            Return _songkey
        End Get
        Set(ByVal value As String)
            _songkey = value
        End Set
    End Property
    Public Property isdefault() As Boolean
        Get
            Return _isdefault
        End Get
        Set(ByVal value As Boolean)
            _isdefault = value
        End Set
    End Property
    Public Property copyrightinfo() As String
        Get
            Return _copyrightinfo
        End Get
        Set(ByVal value As String)
            _copyrightinfo = value
        End Set
    End Property
    Public Property category() As String
        Get
            Return _category
        End Get
        Set(ByVal value As String)
            _category = value
        End Set
    End Property
    Public Property categorylist() As String
        Get
            Return _categorylist
        End Get
        Set(ByVal value As String)
            _categorylist = value
        End Set
    End Property
    Public Property songGUID() As String
        Get
            Return _songGUID
        End Get
        Set(ByVal value As String)
            _songGUID = value
        End Set
    End Property


    Public Property createdate() As Date
        Get
            Return _createdate
        End Get
        Set(ByVal value As Date)
            _createdate = value
        End Set
    End Property
    Public Property maintdate() As Date
        Get
            Return _maintdate
        End Get
        Set(ByVal value As Date)
            _maintdate = value
        End Set
    End Property
    Public Property ccli() As String
        Get
            Return _ccli
        End Get
        Set(ByVal value As String)
            _ccli = value
        End Set
    End Property
    Public Property archiveno() As String
        Get
            Return _archiveno
        End Get
        Set(ByVal value As String)
            _archiveno = value
        End Set
    End Property
    Public Property audiopath() As String
        Get
            Return _audiopath
        End Get
        Set(ByVal value As String)
            _audiopath = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its declared default, for callers that fill the properties one at a
    ''' time.
    ''' </summary>
    Sub New()
        ' empty constructor
    End Sub
    ''' <summary>
    ''' Arguments are positional and many adjacent ones are strings, so swapping two of them still
    ''' compiles and silently stores values in the wrong fields. psongGUID and parchiveno have no
    ''' ByVal keyword but are still passed by value, the Visual Basic default.
    ''' </summary>
    Sub New(ByVal psongid As Integer, ByVal ptitle As String,
            ByVal pfirstline As String,
            ByVal pauthor As String, ByVal pauthorlist As String, ByVal psongkey As String,
            ByVal pisdefault As Boolean, ByVal pcopyrightinfo As String, ByVal pcategory As String, ByVal pcatlist As String, psongGUID As String, ByVal pcreatedate As Date,
            ByVal pmaintdate As Date, ByVal pccli As String, parchiveno As String, ByVal paudiopath As String)
        ' create a new object
        Me.songID = psongid
        Me.title = ptitle
        Me.firstline = pfirstline

        Me.author = pauthor
        Me.authorlist = pauthorlist
        Me.songkey = psongkey
        Me.isdefault = pisdefault
        Me.copyrightinfo = pcopyrightinfo
        ' A Nothing argument replaces the empty-string start value of _category; the same holds
        ' for songGUID below.
        Me.category = pcategory
        Me.categorylist = pcatlist
        Me.songGUID = psongGUID
        Me.createdate = pcreatedate
        Me.maintdate = pmaintdate
        Me.ccli = pccli
        Me.archiveno = parchiveno
        Me.audiopath = paudiopath

    End Sub
End Class
