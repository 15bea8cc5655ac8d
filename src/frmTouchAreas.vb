''' <summary>
''' Sets the form's background to a touch-areas picture in the current user's language, using
''' English for any language other than French or German.
''' </summary>
Public Class frmTouchAreas

    Private Sub frmTouchAreas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Select Case GlobalVar.CurrentUser.UserLanguage
            Case Is = "French"
                Me.BackgroundImage = My.Resources.touch_areas_french
            Case Is = "German"
                Me.BackgroundImage = My.Resources.touch_areas_german
            Case Else
                Me.BackgroundImage = My.Resources.touch_areas_english
        End Select


    End Sub
End Class
