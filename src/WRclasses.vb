''' <summary>
''' Plain data classes mirroring the JSON shapes of song lists, song details, download links and
''' user login, where each response wrapper's success string stays "0" unless something assigns it.
''' WRSong is the only class with logic: setting its id derives a repeatable songGUID through
''' WRguid.Create and, when the shared checkGUID.dt table is loaded, sets Downloaded by looking that
''' GUID up. Setting artist or key also refreshes the comma-joined Artists and Keys strings. Because
''' the lookup runs inside the id setter, checkGUID.dt must be assigned before songs are populated
''' for Downloaded to reflect it.
''' </summary>
Public Class WRSong
    Public Property id As String
        Set(value As String)
            _id = value
            ' The namespace GUID and the "WorshipReady" prefix are fixed, so a given id always
            ' yields the same songGUID, which is what lets it match rows stored earlier.
            songGUID = WRguid.Create(New Guid("2a6a22b7-494b-4bb7-bedb-781c68e3d4fe"), "WorshipReady" & _id).ToString
            ' With no table loaded, Downloaded is left as it was, which is False from its
            ' initializer unless an earlier set changed it.
            If checkGUID.dt IsNot Nothing Then
                ' One or more rows whose songGUID column equals the derived value count as
                ' downloaded.
                If checkGUID.dt.Select($"songGUID = '{songGUID}'").Count > 0 Then
                    Downloaded = True
                Else
                    Downloaded = False
                End If
            End If
        End Set
        Get
            Return _id
        End Get
    End Property
    Public Property application_id As String
    Public Property name As String
    Public Property type As String
    Public Property palias As String
    Public Property created As String
    Public Property modified As String
    Public Property hits As String
    Public Property state As String
    Public Property searchable As String
    Public Property artist As List(Of String)
        Set(value As List(Of String))
            _artist = value
            ' Artists is recomputed only in this setter, so adding to the list in place leaves it
            ' stale; for example a list of "A" and "B" gives "A, B".
            Artists = String.Join(", ", value)
        End Set
        Get
            Return _artist
        End Get
    End Property
    Public Property key As List(Of String)
        Set(value As List(Of String))
            _key = value
            Keys = String.Join(", ", value)
        End Set
        Get
            Return _key
        End Get
    End Property
    Public Property Free_OnSong As Boolean
    Public Property songGUID As String = ""
    Public Property Artists As String = ""
    Public Property Keys As String = ""
    Public Property Downloaded As Boolean = False
    Public Property DownloadChecked As Boolean = False
    Private _id As String
    Private _artist As List(Of String)
    Private _key As List(Of String)
End Class

Public NotInheritable Class checkGUID
    ''' <summary>
    ''' Shared by every WRSong instance; it needs a songGUID column for the filter in WRSong.id to
    ''' evaluate.
    ''' </summary>
    Public Shared Property dt As DataTable
End Class

Public Class JsonSonglist
    Public Property success As String = "0"
    Public Property items As List(Of WRSong)
End Class

Public Class WRSongDtl

    Public Property id As String
    Public Property application_id As String
    Public Property name As String
    Public Property type As String
    Public Property palias As String
    Public Property created As String
    Public Property modified As String
    Public Property hits As String
    Public Property state As String
    Public Property searchable As String
    Public Property elements As List(Of WRSongElements)

End Class

Public Class JsonSongDetails
    Public Property success As String = "0"
    Public Property item As WRSongDtl
End Class

Public Class WRSongElements

    Public Property identifier As String
    Public Property name As String
    Public Property type As String
    Public Property value As Object

End Class

Public Class JsonDownloadLink
    Public Property success As String = "0"
    Public Property link As String

End Class

Public Class WRDownloadSong
    Public Property id As String
    Public Property songGUID As String
    Public Property songTitle As String
    Public Property authorlist As String
    Public Property authors As List(Of String)
    Public Property songKey As String
    Public Property Notes As String
    Public Property copyinfo As String
    Public Property ccli As String
    Public Property tempo As Integer
    Public Property elementid As String
    Public Property songurl As String
    Public Property firstline As String
    Public Property rtftext As String
    Public Property lyricstext As String
    Public Property chordtext As String
    Public Property CDtitle As String
End Class

Public Class WRuser
    Public Property id As String
    Public Property name As String
    Public Property username As String
    Public Property email As String
    Public Property key As String
    Public Property active_subscription As String
    Public Property songs_downloaded As String
    Public Property remaining_downloads As Integer
    Public Property groups As List(Of UserGroup)
End Class

Public Class UserGroup
    Public Property id As String
    Public Property title As String
End Class

Public Class UserLogin
    'POST variables include app = users, resource = user_login, username=USERNAME, password=PASSWORD
    Public Property app As String = "users"
    Public Property resource As String = "user_login"
    Public Property username As String
    Public Property password As String
    ''' <summary>
    ''' Declaring this constructor removes the parameterless one, so both credentials must be
    ''' supplied, while app and resource come from their initializers.
    ''' </summary>
    Public Sub New(strusername As String, strpassword As String)
        username = strusername
        password = strpassword
    End Sub
End Class

Public Class JsonUser
    Public Property success As String = "0"
    Public Property user As WRuser
End Class
