''' <summary>
''' Preference panel for the pencil, highlight, text and gallery annotation colours. LoadSettings
''' copies the current user's colours into private fields and paints each button with its colour.
''' Each button click goes through chgColour and stores the result in the matching field. Save
''' writes back only the colours that differ from the user's values and calls the matching save
''' method for each. LoadSettings must run first, or Color.Empty in the fields would overwrite the
''' user's colours.
''' </summary>
Public Class pnlAnnotations
    Implements iUserControlPrefPanel

    Private pHiglightcolour As Color
    Private pPenColour As Color
    Private pTextcolour As Color
    Private pGalleryColour As Color
    Public Function hasChanges() As Boolean Implements iUserControlPrefPanel.hasChanges
        Return False
    End Function

    Public Function IsValid() As Boolean Implements iUserControlPrefPanel.IsValid
        Return True
    End Function

    Public Sub LoadSettings() Implements iUserControlPrefPanel.LoadSettings
        With GlobalVar.CurrentUser
            pPenColour = .PenColour
            pHiglightcolour = .HighlightColour
            pTextcolour = .AnnotTextColour
            pGalleryColour = .DropAnnotColor
        End With
        btnPencil.BackColor = pPenColour
        btnHighlight.BackColor = pHiglightcolour
        btnText.BackColor = pTextcolour
        btnGallery.BackColor = pGalleryColour
    End Sub

    Public Sub Save() Implements iUserControlPrefPanel.Save
        With GlobalVar.CurrentUser
            ' Color equality also compares name and known-colour state, so a named colour and the
            ' same ARGB picked from the dialog count as different.
            If Not .PenColour = pPenColour Then
                .PenColour = pPenColour
                .savePencilColour()
            End If
            If Not .HighlightColour = pHiglightcolour Then
                .HighlightColour = pHiglightcolour
                .saveHighlightColour()
            End If
            If Not .AnnotTextColour = pTextcolour Then
                .AnnotTextColour = pTextcolour
                .saveAnnotTextColour()
            End If
            If Not .DropAnnotColor = pGalleryColour Then
                .DropAnnotColor = pGalleryColour
                .saveAnnotColour()
            End If
        End With
    End Sub

    Private Sub pnlAnnotations_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnGallery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGallery.Click
        pGalleryColour = chgColour(btnGallery)
    End Sub
    ''' <summary>
    ''' Cancelling the dialog returns the button's current colour, so the caller's field keeps its
    ''' previous value.
    ''' </summary>
    Private Function chgColour(ByVal sender As Button) As Color
        Dim cd As New ColorDialog()
        If cd.ShowDialog.Equals(DialogResult.OK) Then
            sender.BackColor = cd.Color
        End If
        Return sender.BackColor
    End Function

    Private Sub btnHighlight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHighlight.Click
        pHiglightcolour = chgColour(btnHighlight)
    End Sub


    Private Sub btnPencil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPencil.Click
        pPenColour = chgColour(btnPencil)
    End Sub

    Private Sub btnText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnText.Click
        pTextcolour = chgColour(btnText)
    End Sub
End Class
