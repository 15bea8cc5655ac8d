''' <summary>
''' A page of the preferences dialog: myPreferences loads every page, checks them all and then
''' saves them all when OK is pressed.
''' </summary>
Public Interface iUserControlPrefPanel
    Function hasChanges() As Boolean
    Function IsValid() As Boolean
    Sub LoadSettings()
    Sub Save()
End Interface
