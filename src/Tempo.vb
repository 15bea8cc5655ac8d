''' <summary>
''' Visual metronome: the window flashes on each beat of tempo (beats a minute) for introSecs
''' seconds (no end when 0), with a click on each beat when CurrentUser.TempoTick.
''' </summary>
Public Class Tempo
    Private beatsLeft As Integer
    Private onBeat As Boolean

    Public Sub New(ByVal tempo As Integer, ByVal introSecs As Integer)
        InitializeComponent()
        chkClick.Checked = CurrentUser.TempoTick
        If tempo > 0 Then
            ' The timer ticks twice a beat: flash on, then off. 120 beats a minute tick every 250 ms.
            tmrBeat.Interval = Math.Max(1, CInt(30000 / tempo))
            beatsLeft = If(introSecs > 0, Math.Max(1, CInt(introSecs * tempo / 60)), -1)
            tmrBeat.Enabled = True
        End If
    End Sub

    Private Sub tmrBeat_Tick(sender As Object, e As EventArgs) Handles tmrBeat.Tick
        onBeat = Not onBeat
        lblTempo.BackColor = If(onBeat, Color.Red, Color.White)
        lblTempo.ForeColor = If(onBeat, Color.White, Color.Black)
        If onBeat Then
            If CurrentUser.TempoTick Then
                Try
                    GlobalVar.PlayClick()
                Catch ex As Exception
                End Try
            End If
        Else
            If beatsLeft > 0 Then beatsLeft -= 1
            If beatsLeft = 0 Then tmrBeat.Enabled = False
        End If
    End Sub

    Private Sub chkClick_CheckedChanged(sender As Object, e As EventArgs) Handles chkClick.CheckedChanged
        If CurrentUser.TempoTick <> chkClick.Checked Then
            CurrentUser.TempoTick = chkClick.Checked
            CurrentUser.saveTempoTick()
        End If
    End Sub

    Private Sub Tempo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        tmrBeat.Enabled = False
    End Sub
End Class
