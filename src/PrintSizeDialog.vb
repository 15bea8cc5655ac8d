''' <summary>
''' Lets the user choose a print font size: loading fills an editable combo box with even sizes and
''' preselects the saved size or 12. OK stores a valid entry in CurrentUser.PrintColour.fSize, calls
''' savePrintFSize and returns DialogResult.OK, while Cancel returns Cancel without changing
''' anything.
''' </summary>
Public Class PrintSizeDialog

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' The combo box is editable, so typed positive numbers outside the list also pass. Non-numeric
        ' or non-positive text keeps the dialog open.
        If IsNumeric(cbFSize.Text) AndAlso CDbl(cbFSize.Text) > 0 Then
            CurrentUser.PrintColour.fSize = cbFSize.Text
            CurrentUser.savePrintFSize()
            Me.DialogResult = DialogResult.OK
            Me.Close()
            Exit Sub
        End If
        MsgBox("Please select font size from the drop-down list", vbInformation, "Select Font Size")
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub fillFSizecbo()
        Dim i As Integer = 8
        cbFSize.Items.Clear()
        ' Adds fifteen items: 8, 10, 12 and so on up to 36.
        For i = 8 To 36 Step 2
            cbFSize.Items.Add(i.ToString)
        Next
        Try
            ' A saved size of at least 8 is shown even if it is odd, such as 11. A size below 8,
            ' such as 6, or any exception while reading it, shows 12 instead.
            If CurrentUser.PrintColour.fSize >= 8 Then
                cbFSize.Text = CurrentUser.PrintColour.fSize.ToString
            Else

                cbFSize.Text = 12
            End If
        Catch ex As Exception
            cbFSize.Text = 12
        End Try
    End Sub

    Private Sub PrintSizeDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fillFSizecbo()
    End Sub
End Class
