''' <summary>
''' The colour and font page of the preferences. Each colour button's BackColor holds its pending
''' colour. Save hands new display and print colours to MDIMain through chgColour and
''' chgPrintColour, which MDIMain applies and stores after the dialog.
''' </summary>
Public Class pnlColorSettings
    Implements iUserControlPrefPanel

    ''' <summary>
    ''' True when any of these differs from the stored user settings: a pending colour or print
    ''' size, the font or bold choice, the music colour box or the threshold.
    ''' </summary>
    Public Function hasChanges() As Boolean Implements iUserControlPrefPanel.hasChanges
        With GlobalVar.CurrentUser
            Return coloursChanged() OrElse fontEdited() OrElse
                .MusicColour <> cbMusicColour.Checked OrElse .ColThreshold <> tbThreshold.Value
        End With
    End Function

    ''' <summary>The print size must be a number of at least 8 points.</summary>
    Public Function IsValid() As Boolean Implements iUserControlPrefPanel.IsValid
        ' IsNumeric is tested first so CDbl never sees text such as "abc"; "8" and "14" pass,
        ' while "7" shows the warning.
        If IsNumeric(cbPrintSize.Text) AndAlso CDbl(cbPrintSize.Text) >= 8 Then Return True
        showWarningMessagbox(getLangMessage("The print font size must be a number from 8 upwards"), getLangMessage("Error"), "OK", "")
        Return False
    End Function

    Public Sub LoadSettings() Implements iUserControlPrefPanel.LoadSettings
        With GlobalVar.CurrentUser
            btnChordCol.BackColor = .userRTFColour.ChordCol
            btnTextCol.BackColor = .userRTFColour.Textcol
            btnBackCol.BackColor = .userRTFColour.BackColour
            btnChordPrint.BackColor = .PrintColour.ChordCol
            btnTextPrint.BackColor = .PrintColour.Textcol
            cbPrintSize.Text = .PrintColour.fSize.ToString
            cbMusicColour.Checked = .MusicColour
            ' Clamped because assigning a Value outside the track bar's range throws; with a range
            ' of 0 to 100 a stored 150 shows as 100, and hasChanges then reports a change.
            tbThreshold.Value = Math.Max(tbThreshold.Minimum, Math.Min(tbThreshold.Maximum, .ColThreshold))
            ' Needed here because Scroll is raised only by user moves, not by this assignment.
            lblThresholdVal.Text = tbThreshold.Value.ToString & "%"
            cbFont.Items.Clear()
            ' Rebuilt in the private collection's order, so a combo index is also an index into
            ' pfc.Families, as Save expects.
            For Each fam As FontFamily In GlobalVar.pfc.Families
                cbFont.Items.Add(fam.Name)
            Next
            ' A stored index past the end leaves no selection, so fontEdited reports no change.
            If .FontIndex < cbFont.Items.Count Then cbFont.SelectedIndex = .FontIndex
            ' Only a style of exactly Bold ticks the box; Bold with Italic does not.
            cbBold.Checked = (.fstyle = FontStyle.Bold)
        End With
    End Sub

    Private Function coloursChanged() As Boolean
        With GlobalVar.CurrentUser
            ' ToArgb is compared because Color equality also weighs whether a colour is named, so
            ' a named colour and the same ARGB from the dialog would differ; the size goes through
            ' Val, so "12" against 12 matches.
            Return btnChordCol.BackColor.ToArgb <> .userRTFColour.ChordCol.ToArgb OrElse
                btnTextCol.BackColor.ToArgb <> .userRTFColour.Textcol.ToArgb OrElse
                btnBackCol.BackColor.ToArgb <> .userRTFColour.BackColour.ToArgb OrElse
                btnChordPrint.BackColor.ToArgb <> .PrintColour.ChordCol.ToArgb OrElse
                btnTextPrint.BackColor.ToArgb <> .PrintColour.Textcol.ToArgb OrElse
                Val(cbPrintSize.Text) <> Val(.PrintColour.fSize)
        End With
    End Function

    Private Function fontEdited() As Boolean
        With GlobalVar.CurrentUser
            Return cbFont.SelectedIndex >= 0 AndAlso (cbFont.SelectedIndex <> .FontIndex OrElse cbBold.Checked <> (.fstyle = FontStyle.Bold))
        End With
    End Function

    ''' <summary>A colour set as UserDetails reads it from the registry.</summary>
    Private Shared Function makeColour(chord As Color, text As Color, back As Color, size As Object) As rtfColour
        Dim col As New rtfColour
        With col
            ' Three-part FromArgb makes the colours opaque, dropping any alpha; chord red 255,
            ' green 0, blue 0 gives "\red255\green0\blue0".
            .ChordR = chord.R : .ChordG = chord.G : .ChordB = chord.B
            .ChordColour = "\red" & .ChordR.ToString & "\green" & .ChordG.ToString & "\blue" & .ChordB.ToString
            .ChordCol = Color.FromArgb(.ChordR, .ChordG, .ChordB)
            .TextR = text.R : .TextG = text.G : .TextB = text.B
            .textColour = "\red" & .TextR.ToString & "\green" & .TextG.ToString & "\blue" & .TextB.ToString
            .Textcol = Color.FromArgb(.TextR, .TextG, .TextB)
            .BackColour = Color.FromArgb(back.R, back.G, back.B)
            .fSize = size
        End With
        Return col
    End Function

    ''' <summary>
    ''' Music colour, threshold and font are stored here; changed colours go to chgColour and
    ''' chgPrintColour with gChgColours set, and a changed font sets ff and gChgFont.
    ''' </summary>
    Public Sub Save() Implements iUserControlPrefPanel.Save
        With GlobalVar.CurrentUser
            If coloursChanged() Then
                ' Stored first so chgPrintColour carries the new size; the display set keeps
                ' userRTFColour's size, and the print background is carried over unchanged.
                .PrintColour.fSize = Val(cbPrintSize.Text)
                .savePrintFSize()
                chgColour = makeColour(btnChordCol.BackColor, btnTextCol.BackColor, btnBackCol.BackColor, .userRTFColour.fSize)
                chgPrintColour = makeColour(btnChordPrint.BackColor, btnTextPrint.BackColor, .PrintColour.BackColour, .PrintColour.fSize)
                gChgColours = True
            End If
            If .MusicColour <> cbMusicColour.Checked Then
                .MusicColour = cbMusicColour.Checked
                .saveMusicColour()
            End If
            If .ColThreshold <> tbThreshold.Value Then
                .ColThreshold = tbThreshold.Value
                .saveColThreshold()
            End If
            If fontEdited() Then
                .FontIndex = cbFont.SelectedIndex
                .fstyle = If(cbBold.Checked, FontStyle.Bold, FontStyle.Regular)
                .saveFontFamily()
                ff = GlobalVar.pfc.Families(.FontIndex)
                ' When an installed family has the same name, a FontFamily built from that name
                ' replaces the private collection's entry.
                If FontFamily.Families.Any(Function(f) f.Name = ff.Name) Then ff = New FontFamily(ff.Name)
                gChgFont = True
            End If
        End With
    End Sub

    Private Sub colourButton_Click(sender As Object, e As EventArgs) Handles btnChordCol.Click, btnTextCol.Click, btnBackCol.Click, btnChordPrint.Click, btnTextPrint.Click
        Using cd As New ColorDialog
            ' The dialog opens on the button's colour; Cancel leaves the pending colour unchanged.
            cd.Color = CType(sender, Button).BackColor
            If cd.ShowDialog() = DialogResult.OK Then CType(sender, Button).BackColor = cd.Color
        End Using
    End Sub

    Private Sub tbThreshold_Scroll(sender As Object, e As EventArgs) Handles tbThreshold.Scroll
        lblThresholdVal.Text = tbThreshold.Value.ToString & "%"
    End Sub
End Class
