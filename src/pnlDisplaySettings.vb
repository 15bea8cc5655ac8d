''' <summary>
''' Preference panel for the viewer's default display mode and the user's part. LoadSettings fills
''' cbPart from dbConnections.PartsCol in collection order, so combo index i matches collection item
''' i+1. Save relies on that match to find the chosen part's ID. The part controls are hidden when
''' the collection is empty. Save always sets ViewerFit and stores the mode, but writes the part
''' only when one is selected and its ID differs from UserPartID.
''' </summary>
Public Class pnlDisplaySettings
    Implements iUserControlPrefPanel

    Public Function hasChanges() As Boolean Implements iUserControlPrefPanel.hasChanges
        Return False
    End Function

    Public Function IsValid() As Boolean Implements iUserControlPrefPanel.IsValid
        Return True
    End Function

    Public Sub LoadSettings() Implements iUserControlPrefPanel.LoadSettings
        ' Any mode other than Chords is shown as Music.
        If CurrentUser.DisplayMode = Viewer.D_Mode.Chords Then
            Me.rbChords.Checked = True
        Else
            Me.rbMusic.Checked = True
        End If
        'Parts
        With Me.cbPart
            .Items.Clear()
            ' PartsCol is indexed from 1, hence the loop bounds.
            For iX As Integer = 1 To dbConnections.PartsCol.Count
                .Items.Add(DirectCast(dbConnections.PartsCol.Item(iX), PMPart).PMPartName)
            Next
        End With
        If cbPart.Items.Count = 0 Then
            cbPart.Visible = False
            lblPart.Visible = False
        Else
            cbPart.Visible = True
            lblPart.Visible = True
            ' UserPartID is passed as a string, so this looks the part up by key rather than by
            ' position.
            cbPart.Text = DirectCast(dbConnections.PartsCol.Item(CurrentUser.UserPartID.ToString), PMPart).PMPartName
        End If
        
    End Sub

    Public Sub Save() Implements iUserControlPrefPanel.Save
        With CurrentUser
            ' ViewerFit is set to True on every save, whatever the controls show.
            .ViewerFit = True
            If Me.rbChords.Checked Then
                .DisplayMode = Viewer.D_Mode.Chords
            Else
                .DisplayMode = Viewer.D_Mode.Music
            End If
            .saveDefaultDisplay()

            If Me.cbPart.SelectedIndex >= 0 Then
                ' SelectedIndex starts at 0 and PartsCol at 1, so picking the first entry (index
                ' 0) reads item 1.
                Dim selPartID As Integer = DirectCast(dbConnections.PartsCol.Item(Me.cbPart.SelectedIndex + 1), PMPart).PartID
                ' An unchanged ID skips both the property update and the database write.
                If selPartID <> CurrentUser.UserPartID Then
                    .UserPartID = selPartID
                    dbConnections.saveUserPart(selPartID, .userID)
                End If
            End If

        End With
    End Sub
End Class
