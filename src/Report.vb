''' <summary>
''' Dialog that closes with OK and offers menu items to copy selected text from the focused text
''' control or select all of a rich text box.
''' </summary>
Public Class Report
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub tsmCopy_Click(sender As Object, e As EventArgs) Handles tsmCopy.Click
        ' Only a focused TextBox or RichTextBox is copied from; with any other control focused the
        ' menu item does nothing.
        If TypeOf Me.ActiveControl Is TextBox Then
            Clipboard.SetDataObject(DirectCast(Me.ActiveControl, TextBox).SelectedText)
        ElseIf TypeOf Me.ActiveControl Is RichTextBox Then
            Clipboard.SetDataObject(DirectCast(Me.ActiveControl, RichTextBox).SelectedText)
        End If
    End Sub

    Private Sub tsmSelAll_Click(sender As Object, e As EventArgs) Handles tsmSelAll.Click
        ' Select-all works only on a RichTextBox, selecting from position 0 through TextLength.
        If TypeOf Me.ActiveControl Is RichTextBox Then
            With DirectCast(Me.ActiveControl, RichTextBox)
                .SelectionStart = 0
                .SelectionLength = .TextLength
            End With
        End If
    End Sub

End Class
