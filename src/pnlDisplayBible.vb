''' <summary>
''' Preference panel that loads and saves the user's Bible-reference choice, CCLI number and CCLI
''' country on CurrentUser. LoadSettings copies CurrentUser values into the radio buttons, text box
''' and area combo. Save writes each value back and calls the matching CurrentUser save method after
''' each one. Country codes map to combo positions 0–3 in the same order in both directions, and
''' anything unrecognised falls back to position 0 (UK).
''' </summary>
Public Class pnlDisplayBible
    Implements iUserControlPrefPanel
    Public Function hasChanges() As Boolean Implements iUserControlPrefPanel.hasChanges
        Return False
    End Function

    Public Function IsValid() As Boolean Implements iUserControlPrefPanel.IsValid
        Return True
    End Function

    Public Sub LoadSettings() Implements iUserControlPrefPanel.LoadSettings
        If CurrentUser.UseBible Then
            Me.rbUseBible.Checked = True
        Else
            Me.rbNoBibleRef.Checked = True
        End If
        Me.tbCCLI.Text = CStr(CurrentUser.CCLINo)
        ' An unrecognised country code selects index 0, so loading and then saving stores it as
        ' UK.
        Select Case CurrentUser.CCLIcountry
            Case "UK"
                cbArea.SelectedIndex = 0
            Case "US"
                cbArea.SelectedIndex = 1
            Case "ZA"
                cbArea.SelectedIndex = 2
            Case "AU"
                cbArea.SelectedIndex = 3
            Case Else
                cbArea.SelectedIndex = 0
        End Select


    End Sub

    Public Sub Save() Implements iUserControlPrefPanel.Save
        CurrentUser.UseBible = Me.rbUseBible.Checked
        CurrentUser.saveUseBible()
        ' CInt needs the text box to hold an integer string, because IsValid returns True without
        ' inspecting it.
        CurrentUser.CCLINo = CInt(Me.tbCCLI.Text)
        CurrentUser.saveCCLI()

        ' Index 0 and no selection (-1) both reach Case Else and store UK.
        Select Case Me.cbArea.SelectedIndex
            Case 1
                CurrentUser.CCLIcountry = "US"
            Case 2
                CurrentUser.CCLIcountry = "ZA"
            Case 3
                CurrentUser.CCLIcountry = "AU"
            Case Else
                CurrentUser.CCLIcountry = "UK"
        End Select

        CurrentUser.saveCCLIcountry()
    End Sub

    Private Sub llCCLI_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llCCLI.LinkClicked
        PMSoftwareLink("http://www.ccli.com")
    End Sub

End Class
