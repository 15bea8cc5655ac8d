''' <summary>
''' Lets the user pick an author from a list filled from the database when the form loads. A text
''' box type-ahead finds and selects the first list entry starting with the typed text. Choosing
''' builds curAuthor from the selected row and calls AddThisAuthor on myparentform when that form is
''' named EditAuthors or OnePDFManySongs; other parents get nothing added. OK_Button keeps the
''' dialog open for further picks, while btnOK and a double-click close it with OK. mbChangeSel
''' stops the text box and list handlers from re-triggering each other.
''' </summary>
Public Class NewAuthor
    Public mbChangeSel As Boolean = False
    Public myparentform
    Private Sub OK_Button_Click(sender As Object, e As System.EventArgs) Handles OK_Button.Click
        ' Option 1 adds the author but leaves the dialog open, so several authors can be added one
        ' after another.
        selectAuthor(1)
    End Sub
    Private Sub selectAuthor(ByVal intOption As Integer) 'select but keep form open or close f
        If lbAuthors.SelectedIndex >= 0 Then
            curAuthor = New Author
            curAuthor.AuthorID = CInt(lbAuthors.SelectedValue.ToString)
            curAuthor.AuthorName = lbAuthors.Text
            ' The row is picked by SelectedIndex, so the list must keep the same order as the rows
            ' of allAuthors.
            curAuthor.Forename = RptDataSet.allAuthors.Rows(lbAuthors.SelectedIndex).Item("forename").ToString
            curAuthor.Surname = RptDataSet.allAuthors.Rows(lbAuthors.SelectedIndex).Item("surname").ToString
            'add the author to the open form
            With myparentform
                If .Name = "EditAuthors" Then
                    CType(myParentForm, EditAuthors).AddThisAuthor()
                ElseIf .name = "OnePDFManySongs" Then
                    CType(myParentForm, OnePDFManySongs).AddThisAuthor()
                End If
            End With
            If intOption = 0 Then 'OK close
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            MsgBox(getLangMessage("No selection"), MsgBoxStyle.Information, getLangMessage("No selection"))
            tbAuthor.Focus()
        End If
    End Sub
    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub NewAuthor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tbAuthor.Text = ""
        Using VistaDBConnectionRds As New VistaDB.Provider.VistaDBConnection(dbConnections.curConString)
            ' Constraints are turned off before Fill; the Using block closes and disposes the
            ' connection afterwards.
            Me.RptDataSet.EnforceConstraints = False
            Me.AllAuthorsTableAdapter.Connection = VistaDBConnectionRds
            Me.AllAuthorsTableAdapter.Fill(Me.RptDataSet.allAuthors)
            VistaDBConnectionRds.Close()
        End Using
        tbAuthor.Focus()
    End Sub

    Private Sub llAddAuthor_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llAddAuthor.LinkClicked
        Dim frm As New AddAuthor
        frm.ShowDialog()
    End Sub

    Private Sub tbAuthor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbAuthor.KeyPress
        ' Enter and Backspace set the guard so the next TextChanged skips type-ahead. Otherwise
        ' Backspace would at once re-complete the text it just removed. Any other key clears the
        ' guard.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Back) Then
            mbChangeSel = True
        Else
            mbChangeSel = False
        End If
    End Sub

    Private Sub tbAuthor_TextChanged(sender As Object, e As EventArgs) Handles tbAuthor.TextChanged
        If Not mbChangeSel Then
            mbChangeSel = True
            If tbAuthor.Text <> "" Then
                Dim myString As String
                myString = tbAuthor.Text
                ' FindString matches a prefix without regard to case. For example, typing "Smi"
                ' when the list holds "Smith, John" selects it and fills the text box with "Smith,
                ' John". The selection then starts at 3 and is 8 long, so the next key typed
                ' replaces the suggested tail.
                Dim ix As Integer = lbAuthors.FindString(myString)
                If ix <> -1 Then
                    lbAuthors.SelectedIndex = ix
                    With tbAuthor
                        .Text = lbAuthors.Text
                        .SelectionStart = myString.Length
                        .SelectionLength = tbAuthor.Text.Length - myString.Length
                    End With
                End If
            End If
            ' The guard is held while .Text and SelectedIndex are set, so the TextChanged and
            ' SelectedIndexChanged events they raise do not search again.
            mbChangeSel = False
        End If
    End Sub

    Private Sub lbAuthors_DoubleClick(sender As Object, e As EventArgs) Handles lbAuthors.DoubleClick
        selectAuthor(0) 'close form
    End Sub

    Private Sub lbAuthors_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbAuthors.SelectedIndexChanged
        If lbAuthors.SelectedIndex >= 0 Then
            If Not mbChangeSel Then
                mbChangeSel = True
                ' Copying the list text into the box under the guard keeps TextChanged from
                ' running the prefix search on it.
                tbAuthor.Text = lbAuthors.Text
                mbChangeSel = False
            End If
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        selectAuthor(0)
    End Sub
End Class
