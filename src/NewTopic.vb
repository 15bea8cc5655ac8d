' A dialog that lists topics read from a VistaDB database and passes the chosen one back to the
' form that opened it. Every selection goes through selectTopic, which stores the choice in
' curTopic and calls addthistopictolist on the parent form. The parent form is picked by its form
' name, so myparentform must be set before the user makes a choice. A link label lets the user add
' new categories, which are inserted, reloaded and then selected in the list.
Imports VistaDB.Provider
Public Class NewTopic
    Public myparentform

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        selectTopic(1)
    End Sub

    ''' <summary>
    ''' If intOption is 0, the dialog closes with OK after the hand-off. Any other value, such as
    ''' the 1 that OK_Button passes, leaves the dialog open for more picks.
    ''' </summary>
    Private Sub selectTopic(ByVal intOption As Integer)
        If TopicsListBox.SelectedIndex >= 0 Then
            curTopic = New Topic
            curTopic.TopicID = CInt(TopicsListBox.SelectedValue.ToString)
            curTopic.TopicDesc = TopicsListBox.Text
            ' The parent's Name decides the cast. A parent with any other name gets no call, but
            ' curTopic is still replaced.
            Select Case myparentform.name
                Case "EditCategories"
                    DirectCast(myparentform, EditCategories).addthistopictolist()
                Case "OnePDFManySongs"
                    DirectCast(myparentform, OnePDFManySongs).addthistopictolist()
                Case "ManyPDFs1Each"
                    DirectCast(myparentform, ManyPDFs1Each).addthistopictolist()
            End Select
            If intOption = 0 Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            MsgBox("No topic selected!", vbInformation, "No topic selected")
            TopicsListBox.Focus()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub NewTopic_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ClosePopupWindows()
    End Sub

    Private Sub NewTopic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using connection As New VistaDBConnection(dbConnections.curConString)
            Me.VeldaRaDataSet.EnforceConstraints = False
            Me.TopicsTableAdapter.Connection = connection
            Me.TopicsTableAdapter.Fill(Me.VeldaRaDataSet.Topics)
            connection.Close()
        End Using
    End Sub

    Private Sub llCat_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCat.LinkClicked
        Dim newCategory As String = "New category"
        Try
            ' The loop prompts again after an error message for an existing name. It ends when
            ' InputBox returns an empty string, which is what Cancel gives, or when a category is
            ' added and newCategory is reset.
            Do While Not newCategory = ""
                newCategory = InputBox(getLangString("Add category"), getLangString("Add category"))
                If Not newCategory = "" Then
                    Dim errMsg As String = ""
                    errMsg = VistaDBConn.CategoryExists(newCategory)
                    If errMsg = "" Then
                        ' Mid keeps at most 50 characters, so a 60-character entry is stored as
                        ' its first 50.
                        newCategory = Mid(newCategory, 1, 50)
                        Me.TopicsTableAdapter.Insert(newCategory)
                        Me.TopicsTableAdapter.Fill(Me.VeldaRaDataSet.Topics)
                        ' Find searches for the truncated text. A result of -1 leaves the current
                        ' position unchanged.
                        Dim pos As Integer = TopicsBindingSource.Find("Topic", newCategory)
                        If pos >= 0 Then
                            TopicsBindingSource.Position = pos
                        End If
                        gIndexViewed = False
                        newCategory = ""
                    Else
                        MsgBox(errMsg, vbOKOnly)
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Any exception ends the prompt loop and reports its message.
            gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
        End Try
    End Sub

    Private Sub TopicsListBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles TopicsListBox.DoubleClick
        selectTopic(0)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        selectTopic(0)
    End Sub
End Class
