''' <summary>
''' Preference panel that maps three full-screen settings on GlobalVar.CurrentUser to controls.
''' LoadSettings copies PLMode, FSpps and ShowAudio into radio buttons and a checkbox. Save writes
''' each control back and calls that setting's own persist method right after assigning it.
''' hasChanges always returns False and IsValid always returns True.
''' </summary>
Public Class pnlFullScreen
    Implements iUserControlPrefPanel

    Public Function hasChanges() As Boolean Implements iUserControlPrefPanel.hasChanges
        Return False
    End Function

    Public Function IsValid() As Boolean Implements iUserControlPrefPanel.IsValid
        Return True
    End Function

    Public Sub LoadSettings() Implements iUserControlPrefPanel.LoadSettings

        If GlobalVar.CurrentUser.PLMode = True Then
            rbBottom.Checked = True
        Else
            rbRight.Checked = True
        End If

        ' FSpps 0 selects tablet and 1 selects one-page; any other value falls to rbPPS, so a
        ' stored 5 shows as PPS and is saved back as 2.
        Select Case GlobalVar.CurrentUser.FSpps

            Case 0
                rbTablet.Checked = True
            Case 1
                rbOnepage.Checked = True
            Case Else
                rbPPS.Checked = True

        End Select

        If GlobalVar.CurrentUser.ShowAudio Then
            cbShowAudio.Checked = True
        Else
            cbShowAudio.Checked = False
        End If

    End Sub

    Public Sub Save() Implements iUserControlPrefPanel.Save

        ' PLMode is True only when the bottom option is chosen; any other state counts as right.
        If rbBottom.Checked Then
            GlobalVar.CurrentUser.PLMode = True
        Else
            GlobalVar.CurrentUser.PLMode = False
        End If
        GlobalVar.CurrentUser.setPLMode()


        ' Select Case True takes the first case whose expression holds; with neither tablet nor
        ' one-page checked the value is 2, matching the load side's Case Else.
        Select Case True
            Case rbTablet.Checked = True
                GlobalVar.CurrentUser.FSpps = 0
            Case rbOnepage.Checked = True
                GlobalVar.CurrentUser.FSpps = 1
            Case Else
                GlobalVar.CurrentUser.FSpps = 2
        End Select
        GlobalVar.CurrentUser.setFSpps()

        If cbShowAudio.Checked = True Then
            GlobalVar.CurrentUser.ShowAudio = True
        Else
            GlobalVar.CurrentUser.ShowAudio = False
        End If
        GlobalVar.CurrentUser.SaveShowAudio()

    End Sub

 
End Class
