' Preference panel for page turning: a radio pair picks the mode, combo boxes pick maximum font
' size and line count, and a text box holds the delay in seconds while CurrentUser stores
' milliseconds. Save writes all values back and calls setPageturnSettings once.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO


Public Class pnlPageTurning
    Implements iUserControlPrefPanel

    Public Function hasChanges() As Boolean Implements iUserControlPrefPanel.hasChanges
        Return False
    End Function
    Public Function IsValid() As Boolean Implements iUserControlPrefPanel.IsValid
        Return True
    End Function
    Public Sub LoadSettings() Implements iUserControlPrefPanel.LoadSettings
        rb0.Checked = Not CBool(CurrentUser.PageTurnUse)
        rb1.Checked = CurrentUser.PageTurnUse

        fillFSizecbo()


        fillLinescbo()
        ' Milliseconds are shown as seconds, so 1500 becomes 1.500.
        txtDelay.Text = Format((CurrentUser.minDelay / 1000), "0.000")
    End Sub
    Public Sub Save() Implements iUserControlPrefPanel.Save
        If rb0.Checked Then
            gPageSetting = 0
        Else
            gPageSetting = 1
        End If
        CurrentUser.maxFsize = cbFSize.SelectedItem
        CurrentUser.maxLines = cbLines.SelectedItem

        With CurrentUser
            .PageTurnUse = gPageSetting
            If IsNumeric(txtDelay.Text) Then
                Dim d As Double = (CDbl(txtDelay.Text) * 1000)
                ' Delays of 5000 ms or more are ignored and the old value is kept; 4.2 becomes
                ' 4200 and is stored.
                If d < 5000 Then .minDelay = CInt(d)
            End If
            .setPageturnSettings()
        End With

    End Sub


    Private Sub fillFSizecbo()
        cbFSize.Items.Clear()
        For i As Integer = 8 To 72 Step 2
            cbFSize.Items.Add(i.ToString)
        Next
        ' Items are strings, so the value is matched by its text; an odd or out-of-range size
        ' leaves no selection.
        cbFSize.SelectedItem = CurrentUser.maxFsize.ToString
    End Sub
    Private Sub fillLinescbo()
        cbLines.Items.Clear()
        For i As Integer = 30 To 60
            cbLines.Items.Add(i.ToString)
        Next
        cbLines.SelectedItem = CurrentUser.maxLines.ToString
    End Sub
  
    Private Sub txtDelay_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDelay.KeyPress
        Select Case e.KeyChar
            Case "."c
            Case Else
                ' Rejects codes above 57 except '.', so letters are blocked while Backspace
                ' passes.
                If Asc(e.KeyChar) > 57 Then
                    e.Handled = True
                End If
        End Select
    End Sub
    Private Sub txtDelay_TextChanged(sender As Object, e As EventArgs) Handles txtDelay.TextChanged
        If txtDelay.Text = String.Empty Then Return
        If IsNumeric(txtDelay.Text) Then
            'all good
        Else
            ' Non-numeric text reverts to the stored delay; empty text is let through so the user
            ' can retype.
            txtDelay.Text = Format((CurrentUser.minDelay / 1000), "0.000")
        End If
    End Sub
End Class
