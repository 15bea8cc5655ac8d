' Preferences panel for tempo display settings. LoadSettings copies the current user's intro
' seconds, click-or-LED choice and auto-tempo flag into the controls, and Save writes them back to
' the globals and the user object. The Test button opens a Tempo window at a fixed 120 using the
' panel's unsaved values, replacing any earlier one. HidePopupWindows lets the host close that
' window from outside.
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D


Public Class pnlTempo
    Implements iUserControlPrefPanel

    Private frmTempo As Tempo
    Dim mbSound As Boolean
    Dim mbfirst As Boolean

    ''' <summary>
    ''' Reports no changes whatever the user edits.
    ''' </summary>
    Public Function hasChanges() As Boolean Implements iUserControlPrefPanel.hasChanges
        Return False
    End Function 

    Public Function IsValid() As Boolean Implements iUserControlPrefPanel.IsValid
        If IsNumeric(numDispSecs.Value) Then
            Return True
        Else
            Return False
        End If
    End Function 

    Public Sub LoadSettings() Implements iUserControlPrefPanel.LoadSettings
        mbfirst = True

        numDispSecs.Value = CurrentUser.Introsecs

        mbSound = CurrentUser.TempoTick
        ' The two radio buttons are set as opposites, so exactly one is checked after loading.
        rbClick.Checked = mbSound
        rbLED.Checked = Not mbSound

        chkAuto.Checked = CurrentUser.AutoTempo

    End Sub

    Public Sub Save() Implements iUserControlPrefPanel.Save
        gTempoTick = rbClick.Checked
        ' CInt rounds a fractional spinner value to the nearest integer, with halves going to the
        ' even number, so 2.5 gives 2.
        gIntroSecs = CInt(numDispSecs.Value)

        With CurrentUser
            .TempoTick = gTempoTick
            ' The default tempo is fixed at 120 and is not taken from any control.
            .DefaultTempo = 120
            .Introsecs = gIntroSecs
            .setTempoSettings()
        End With

        ' saveAutoTempo is called only when the checkbox differs from the stored flag.
        If CurrentUser.AutoTempo <> chkAuto.Checked Then
            CurrentUser.AutoTempo = chkAuto.Checked
            CurrentUser.saveAutoTempo()
        End If

    End Sub

    Private Sub numDispSecs_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles numDispSecs.KeyPress
        ' Marking Enter as handled stops the key from reaching the form.
        If e.KeyChar = vbCr Then
            e.Handled = True
            numDispSecs.Value.ToString()

        End If
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim tempoValue As Integer = 120

        ' This is set before Save runs, so the choice stays on the user object even if the panel
        ' is never saved.
        CurrentUser.TempoTick = rbClick.Checked

        ' Closes any earlier preview so only one Tempo window is open at a time.
        If frmTempo IsNot Nothing Then
            If frmTempo.Created Then
                frmTempo.Close()
            End If
        End If

        frmTempo = New Tempo(tempoValue, CInt(numDispSecs.Value))
        With frmTempo
            ' A newly constructed form is not yet created, so this first branch is the one that
            ' runs.
            If (Not .Created) Then
                .Owner = Me.FindForm
                .lblTempo.Text = tempoValue.ToString
                .Text = "Tempo"
                .StartPosition = FormStartPosition.CenterScreen
                .TopMost = True
                .Show()
                ' Gives focus back to the panel while the topmost preview keeps showing.
                Me.Focus()
            Else
                If (.Visible) Then
                    .Close()
                Else
                    .Show()
                    Me.Focus()
                End If
            End If
        End With

    End Sub

    Public Sub HidePopupWindows()
        If frmTempo IsNot Nothing Then
            If frmTempo.Created Then
                frmTempo.Close()
            End If
        End If
    End Sub
    
End Class
