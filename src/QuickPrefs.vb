''' <summary>
''' The short first-run preferences: the language page of myPreferences. Cancel lets the caller
''' open the full preferences.
''' </summary>
Public Class QuickPrefs

    Private Sub QuickPrefs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        pnlLanguage.LoadSettings()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        pnlLanguage.Save()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
