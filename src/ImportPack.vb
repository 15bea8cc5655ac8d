Imports VistaDB
Imports VistaDB.Provider

Public Class ImportPack
    ''' <summary>
    ''' Pastes only when the clipboard holds text, so other clipboard formats leave the box
    ''' unchanged.
    ''' </summary>
    Private Sub btnPaste_Click(sender As Object, e As EventArgs) Handles btnPaste.Click
        'если текст
        If Clipboard.ContainsText() Then
            rtbParts.Paste()
        End If
    End Sub
    ''' <summary>
    ''' Does nothing while the box is empty, and the dialog stays open; otherwise each line becomes
    ''' a candidate part name, then the form closes with OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'add lines to instrumleptal pack

        If rtbParts.Text <> "" Then

            Using vdbConn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
                vdbConn.Open()

                '-если существует уже парт с таким именем-
                Dim vdbComm As New VistaDBCommand()

                vdbComm.Parameters.Clear()

                ' Inserts a name only when no PartsTable row already has it, so duplicates within
                ' the pasted lines are also added once.
                vdbComm.CommandText = "declare @ExistPart Int " &
                "select @ExistPart = PartID from PartsTable where PartName = @Partname; " &
                "if @ExistPart is null BEGIN Insert Into PartsTable(PartName) values(@Partname); END "

                vdbComm.CommandType = CommandType.Text
                ' The single parameter is created once and reused, with only its Value changing
                ' per line.
                vdbComm.Parameters.Add("@PartName", VistaDBType.NVarChar)

                vdbComm.Connection = vdbConn

                For i As Integer = 0 To rtbParts.Lines.Count - 1
                    ' Takes the first 50 characters and then trims, so a 60-character line keeps
                    ' characters 1 to 50, and leading spaces use up part of that limit.
                    Dim partName As String = Trim((Mid(rtbParts.Lines(i), 1, 50)))
                    ' Lines that are blank after trimming are skipped.
                    If partName <> "" Then
                        vdbComm.Parameters("@PartName").Value = partName
                        vdbComm.ExecuteNonQuery()
                    End If
                Next

                vdbComm = Nothing

            End Using

            ' Called only after the Using block has closed the connection.
            GlobalVar.dbConnections.resetPartsCol()

            Me.DialogResult = Windows.Forms.DialogResult.OK

            Me.Close()

        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub btnbrowse_Click(sender As Object, e As EventArgs) Handles btnbrowse.Click


        Dim OFD = New OpenFileDialog()

        Try
            With OFD
                .Title = "Browse to text file"
                ' A failure here is swallowed so the dialog still opens.
                Try
                    .InitialDirectory = GlobalVar.dbConnections.curDataPath
                Catch ex As Exception
                End Try
                .Filter = "*.txt|*.txt"
                .RestoreDirectory = True

                If .ShowDialog = Windows.Forms.DialogResult.OK Then

                    ' Replaces the box's contents with the file's plain text.
                    Me.rtbParts.LoadFile(.FileName, RichTextBoxStreamType.PlainText)
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Import", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try



    End Sub
End Class
