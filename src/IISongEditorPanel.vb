''' <summary>
''' A panel of the song editor. SongEditor fills each panel from mySong, validates it, and saves
''' all of them through one command inside one transaction. Setting Tag raises Ontagchanged.
''' </summary>
Public Interface IISongEditorPanel
    Property Tag As Object
    Property errormessage As String
    Property mySong As Song
    Function hasChanges() As Boolean
    Function IsValid() As Boolean
    Sub LoadSettings()
    Sub Save(ByVal cmd As VistaDB.Provider.VistaDBCommand)
    Sub setAddParams(ByVal cmd As VistaDB.Provider.VistaDBCommand)
    Sub updateMySong()
    Sub AddToList()
    Sub RemoveFromList()
    Sub changeIndex()
End Interface
