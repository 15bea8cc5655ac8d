' Measures a tempo in beats per minute from taps. Record resets the counters and arms tapping; the
' first tap starts the stopwatch, and each later tap stores the total elapsed time and counts one
' interval. Stop computes and range-checks the tempo, Test previews it, and OK publishes it to
' gdefTempo.
Imports System.Windows.Forms

Public Class SetTempo
    Private intCount As Integer = 0
    Private intSecs As Integer = 0
    Private stopWatch As New Stopwatch()
    Private intTempo As Integer = 0
    Private frmTempo As Tempo
    
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A tempo rejected at Stop was reset to 0, so OK then returns Cancel and leaves gdefTempo
        ' unchanged.
        If intTempo > 0 Then
            gdefTempo = intTempo
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnRecord_Click(sender As Object, e As EventArgs) Handles btnRecord.Click
        If btnRecord.Text = "Record" Then
            btnTap.Enabled = True
            btnTest.Enabled = False
            intCount = 0
            intSecs = 0
            btnRecord.Image = My.Resources.red_on_16
            btnRecord.Text = "Stop"
            ' Reset stops and zeroes the stopwatch, so the next tap restarts timing rather than
            ' counting an interval.
            stopWatch.Reset()
            btnTap.Focus()
        Else
            If stopWatch.IsRunning Then
                stopWatch.Stop()
            End If
            btnTap.Enabled = False
            CalcTempo()
            If intTempo < 40 OrElse intTempo > 280 Then 'acceptable tempos
                MsgBox("Tempo of " & intTempo.ToString & " is not within the acceptable range", MsgBoxStyle.Information)
                intTempo = 0
                btnTest.Enabled = False
            Else
                btnTest.Enabled = True
            End If
            lblTempo.Text = intTempo.ToString
            btnRecord.Image = My.Resources.red_off_16
            btnRecord.Text = "Record"
        End If
    End Sub
    Private Sub CalcTempo()
        ' At least two intervals (three taps) are needed; otherwise intTempo keeps its current
        ' value.
        If intCount >= 2 Then
            Dim intAvg As Integer
            ' intSecs is the time elapsed since the first tap, so dividing by the interval count
            ' gives the mean beat length. For example, 1500 ms over 3 intervals gives 500 ms, and
            ' 60 / 500 * 1000 = 120 beats per minute.
            intAvg = intSecs / intCount
            intTempo = 60 / intAvg * 1000
        End If
    End Sub

    Private Sub btnTap_Click(sender As Object, e As EventArgs) Handles btnTap.Click
        RecordTap()
    End Sub
    Private Sub RecordTap()
        If stopWatch.IsRunning Then
            Dim ts As TimeSpan = stopWatch.Elapsed
            ' This overwrites rather than adds, since Elapsed already covers every interval since
            ' the first tap.
            intSecs = ts.TotalMilliseconds
            intCount += 1
        Else
            stopWatch.Start()
        End If
    End Sub
    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click

        If intTempo <> 0 Then
            ' The preview form gets the user's intro seconds and is disposed once its modal
            ' display closes.
            frmTempo = New Tempo(intTempo, CurrentUser.Introsecs)
            With frmTempo
                .Owner = Me
                .StartPosition = FormStartPosition.CenterParent
                .lblTempo.Text = intTempo.ToString
                .Text = "Tempo"
                .ShowDialog()
                .Dispose()
            End With
        End If
    End Sub
    Private Sub SetTempo_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview sends every key here first; any key but Escape counts as a tap while
        ' recording, except Space or Enter on the focused Tap button, which its click records.
        If e.KeyCode <> Keys.Escape Then
            If btnTap.Enabled = True AndAlso Not (btnTap.Focused AndAlso (e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter)) Then
                RecordTap()
            End If
        End If
    End Sub
End Class
