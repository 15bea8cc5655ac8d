''' <summary>
''' Preference panel that shows two CurrentUser flags as checkboxes; LoadSettings copies them in,
''' Save copies them back, and hasChanges and IsValid return fixed values.
''' </summary>
Public Class pnlPLsettings
    Implements iUserControlPrefPanel

    Public Function hasChanges() As Boolean Implements iUserControlPrefPanel.hasChanges
        Return False
    End Function
    Public Function IsValid() As Boolean Implements iUserControlPrefPanel.IsValid
        Return True
    End Function
    Public Sub LoadSettings() Implements iUserControlPrefPanel.LoadSettings
        chkPLDisplay.Checked = CurrentUser.AutoPL
        chkAudio.Checked = CurrentUser.PlayAudio
    End Sub
    Public Sub Save() Implements iUserControlPrefPanel.Save
        ' Each flag is assigned and persisted only when its checkbox differs, so an unchanged
        ' setting triggers no save call.
        If Not CurrentUser.AutoPL = chkPLDisplay.Checked Then

            CurrentUser.AutoPL = chkPLDisplay.Checked
            CurrentUser.saveAutoPL()
        End If
        If Not CurrentUser.PlayAudio = chkAudio.Checked Then
            CurrentUser.PlayAudio = chkAudio.Checked
            CurrentUser.SavePlayAudio()
        End If
    End Sub
End Class
