' Stand-in for the Windows Media Player type library (WMPLib): the play states and the player's control,
' settings and media objects. Sound output is a device: nothing is played; the state and position the
' program reads follow its own play/pause/stop calls and the clock.
Namespace WMPLib
    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
        wmppsTransitioning = 9
    End Enum

    Public Class WMPSettings
        Public Property volume As Integer = 50
    End Class

    Public Class WMPMedia
        Friend Sub New(path As String)
            ' A PCM .wav file gives its length from its header (data bytes / bytes per second); other files report 0.
            Try
                Using r As New IO.BinaryReader(IO.File.OpenRead(path))
                    r.BaseStream.Position = 28
                    Dim rate As Integer = r.ReadInt32()
                    If rate > 0 AndAlso path.EndsWith(".wav", StringComparison.OrdinalIgnoreCase) Then duration = (r.BaseStream.Length - 44) / rate
                End Using
            Catch ex As Exception
            End Try
        End Sub
        Public ReadOnly Property duration As Double
    End Class

    Public Class WMPControls
        Private ReadOnly player As AxWMPLib.AxWindowsMediaPlayer
        Private ReadOnly clock As New Diagnostics.Stopwatch
        Private offset As Double

        Friend Sub New(owner As AxWMPLib.AxWindowsMediaPlayer)
            player = owner
        End Sub

        Public Sub play()
            If player.URL = "" Then Return
            clock.Start()
            player.state = WMPPlayState.wmppsPlaying
        End Sub

        Public Sub pause()
            If player.state <> WMPPlayState.wmppsPlaying Then Return
            clock.Stop()
            player.state = WMPPlayState.wmppsPaused
        End Sub

        Public Sub [stop]()
            clock.Reset()
            offset = 0
            If player.URL <> "" Then player.state = WMPPlayState.wmppsStopped
        End Sub

        ''' <summary>Seconds from the start of the media; setting it raises the player's PositionChange.</summary>
        Public Property currentPosition As Double
            Get
                Return offset + clock.Elapsed.TotalSeconds
            End Get
            Set(value As Double)
                Dim old As Double = currentPosition
                offset = value
                If clock.IsRunning Then clock.Restart() Else clock.Reset()
                player.OnPositionChange(old, value)
            End Set
        End Property

        Public ReadOnly Property currentPositionString As String
            Get
                Return TimeSpan.FromSeconds(Math.Floor(currentPosition)).ToString("mm\:ss")
            End Get
        End Property
    End Class
End Namespace
