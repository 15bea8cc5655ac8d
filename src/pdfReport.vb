''' <summary>
''' Dialog that closes with OK and offers menu items acting on the focused control: copy sends the
''' selected text of a TextBox or RichTextBox to the clipboard, select-all covers a RichTextBox
''' only, and other controls are ignored.
''' </summary>
Public Class pdfReport

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub tsmCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCopy.Click
        If TypeOf (Me.ActiveControl) Is TextBox Then
            Dim tb As TextBox = CType(Me.ActiveControl, TextBox)
            Clipboard.SetDataObject(tb.SelectedText)
        ElseIf TypeOf (Me.ActiveControl) Is RichTextBox Then
            Dim tb As RichTextBox = CType(Me.ActiveControl, RichTextBox)
            Clipboard.SetDataObject(tb.SelectedText)
        End If
    End Sub

    Private Sub tsmSelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSelAll.Click
        If TypeOf (Me.ActiveControl) Is RichTextBox Then
            Dim tb As RichTextBox = CType(Me.ActiveControl, RichTextBox)
            tb.SelectionStart = 0
            ' With TextLength 120, the selection becomes characters 0 through 119, the whole text.
            tb.SelectionLength = tb.TextLength
        End If
    End Sub
End Class
