' A Windows Forms window plays one of six embedded audio resources, chosen by a mouse click on a
' picture or by one of six buttons. Every path goes through playStream, which uses one shared
' SoundPlayer. playStream first calls resetstream to stop that player and detach its current
' stream. It then attaches and rewinds the chosen stream and starts asynchronous playback.
Imports System.IO

Public Class Tuner

    ''' <summary>
    ''' Each stream is created once and reused on every play, so its position must be reset to zero
    ''' before each playback.
    ''' </summary>
    Private SF_1E As UnmanagedMemoryStream = My.Resources._1_E
    Private SF_2B As UnmanagedMemoryStream = My.Resources._2_B
    Private SF_3G As UnmanagedMemoryStream = My.Resources._3_G
    Private SF_4D As UnmanagedMemoryStream = My.Resources._4_D
    Private SF_5A As UnmanagedMemoryStream = My.Resources._5_A
    Private SF_6E As UnmanagedMemoryStream = My.Resources._6_E

    Private SoundPlayer As New System.Media.SoundPlayer
    Private Sub PlayString()


    End Sub

    Private Sub Tuner_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub


    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Left Then 'x,y
            ' Only left clicks with x from 90 to 412 count. The y bands then pick a stream; a y in
            ' a gap, such as 104 or 157, matches no case and plays nothing.
            If e.X >= 90 And e.X <= 412 Then
                Select Case True
                    Case e.Y >= 93 And e.Y <= 103
                        playStream(SF_6E)
                    Case e.Y >= 106 And e.Y <= 116
                        playStream(SF_5A)
                    Case e.Y >= 119 And e.Y <= 129
                        playStream(SF_4D)
                    Case e.Y >= 132 And e.Y <= 142
                        playStream(SF_3G)
                    Case e.Y >= 145 And e.Y <= 156
                        playStream(SF_2B)
                    Case e.Y >= 160 And e.Y <= 178
                        playStream(SF_1E)
                End Select
            End If

        End If
      
    End Sub

    ''' <summary>
    ''' Any exception while attaching or playing is swallowed, so a failed play leaves the player
    ''' silent with no error shown.
    ''' </summary>
    Private Sub playStream(ByVal ustream As UnmanagedMemoryStream)
        resetstream()
        With SoundPlayer
            Try
                .Stream = ustream
                .Stream.Position = 0
                .Play()
            Catch ex As Exception

            End Try
        End With
    End Sub

    ''' <summary>
    ''' On the first call the player has no stream yet, so setting Position throws; the Catch
    ''' ignores that error.
    ''' </summary>
    Private Sub resetstream()
        With SoundPlayer
            .Stop()
            Try
                .Stream.Position = 0
            Catch ex As Exception

            End Try
            .Stream = Nothing
        End With
    End Sub

    Private Sub PlayTone(ByVal freq As Integer, ByVal duration As Integer)

        Console.Beep(freq, duration)

    End Sub

    ''' <summary>
    ''' Each button plays the same stream as one picture band; btnE2 matches y 93 to 103.
    ''' </summary>
    Private Sub btnE2_Click(sender As Object, e As EventArgs) Handles btnE2.Click
        playStream(SF_6E)
    End Sub

    Private Sub btnA2_Click(sender As Object, e As EventArgs) Handles btnA2.Click
        playStream(SF_5A)
    End Sub

    Private Sub btnD3_Click(sender As Object, e As EventArgs) Handles btnD3.Click
        playStream(SF_4D)
    End Sub

    Private Sub btnG3_Click(sender As Object, e As EventArgs) Handles btnG3.Click
        playStream(SF_3G)
    End Sub

    Private Sub btnB3_Click(sender As Object, e As EventArgs) Handles btnB3.Click
        playStream(SF_2B)
    End Sub

    Private Sub btnE4_Click(sender As Object, e As EventArgs) Handles btnE4.Click
        playStream(SF_1E)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
