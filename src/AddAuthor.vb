' Inserts a new author through the "AddAuthor" stored procedure, then refreshes the author list on
' the NewAuthor form and moves its selection to the new record. OK runs AuthorValid, which checks
' the surname, performs the insert and stores the returned identity in intAuthorID. The dialog
' closes with OK only when that identity is positive. Cancel closes without inserting.
Imports VistaDB
Imports VistaDB.Provider

Public Class AddAuthor
    ''' <summary>
    ''' Identity of the last inserted author, or 0 when the insert did not succeed.
    ''' </summary>
    Dim intAuthorID As Integer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If AuthorValid() = True Then
            With NewAuthor
                ' mbChangeSel is set before the refill and cleared only if the new AuthorID is
                ' found, so it stays True when Find returns -1.
                .mbChangeSel = True
                .AllAuthorsTableAdapter.Fill(.RptDataSet.allAuthors)
                gIndexViewed = False
                Dim intLoc As Integer = .AllAuthorsBindingSource.Find("AuthorID", intAuthorID)
                If intLoc >= 0 Then
                    .AllAuthorsBindingSource.Position = intLoc
                    .mbChangeSel = False
                End If
            End With
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Function AuthorValid() As Boolean
        'validate that a surname has been entered
        If txtSname.Text = String.Empty Then
            gMsgResult = ShowMessageBox(getLangMessage("Surname cannot be empty!"), getLangMessage("Surname missing"), "OK", "")
            txtSname.Focus()
            Return False
        End If
        ' Reset first so an exception or a failed insert leaves 0 and makes the function return
        ' False.
        intAuthorID = 0
        Using conn As New VistaDBConnection(dbConnections.curConString)
            Dim cmd As New VistaDBCommand

            conn.Open()

            Try
                cmd.CommandText = "AddAuthor"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Connection = conn
                With cmd
                    .Parameters.Add("@Surname", VistaDBType.NVarChar)
                    .Parameters.Add("@Forename", VistaDBType.NVarChar)
                    ' @Identity is an output parameter, readable only after ExecuteNonQuery runs.
                    .Parameters.Add("@Identity", SqlDbType.Int)
                    .Parameters("@Identity").Direction = ParameterDirection.Output
                End With
                cmd.Parameters("@Surname").Value = txtSname.Text
                cmd.Parameters("@Forename").Value = txtFname.Text
                Dim intAffected As Integer = cmd.ExecuteNonQuery
                If intAffected >= 0 Then
                    intAuthorID = CInt(cmd.Parameters("@Identity").Value)
                End If
            Catch ex As Exception
                gMsgResult = ShowMessageBox(ex.Message, getLangMessage("Error"), "OK", "")
            End Try

            conn.Close()
        End Using

        ' For example, an identity of 12 returns True and closes the dialog, while 0 keeps it
        ' open.
        If intAuthorID > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
