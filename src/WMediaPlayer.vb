''' <summary>
''' Audio window of the song's audio (GlobalVar playAudio drives its player). Its size and place are
''' kept in the user's settings when it closes, and playing stops.
''' </summary>
Public Class WMediaPlayer

    Private Sub WMediaPlayer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        AxWindowsMediaPlayer1.Ctlcontrols.stop()
        If WindowState = FormWindowState.Normal Then
            CurrentUser.WMPw = Width : CurrentUser.WMPh = Height : CurrentUser.WMPl = Left : CurrentUser.WMPt = Top
            CurrentUser.saveWMPsettings()
        End If
    End Sub
End Class
