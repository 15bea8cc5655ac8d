''' <summary>
''' A dialog that lists the song books loaded from the VistaDB database and lets the user pick one
''' or create new ones. Choosing a row, by OK or double-click, replaces GlobalVar.curLibrary with a
''' new Library built from the selected text and closes the form with OK. The create link prompts
''' repeatedly, writes each accepted name to the SongBook table, refreshes the list and the shared
''' library collection, and rebuilds the main window's library menu.
''' </summary>
Public Class NewLibrary
    Public mbChangeSel As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        selectLibrary()
    End Sub

    Private Sub selectLibrary()
        If lbLibraries.SelectedIndex >= 0 Then
            GlobalVar.curLibrary = New Library
            curLibrary.BookName = lbLibraries.Text
            ' The number is blanked just before the check, so LibName ends up equal to BookName;
            ' with a number of "12", LibName would read "Hymns (No. 12)".
            curLibrary.librarySongNo = ""
            With curLibrary
                If .librarySongNo <> "" Then
                    .LibName = .BookName & " (No. " & .librarySongNo & ")"
                Else
                    .LibName = .BookName
                End If
            End With
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("No library selected!", MsgBoxStyle.Information, "No library selected")
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub NewLibrary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Using AConnection As New VistaDB.Provider.VistaDBConnection(GlobalVar.dbConnections.curConString)
            ' Constraint checking is switched off so the fill does not validate constraints while
            ' loading rows.
            Me.VeldaRaDataSet.EnforceConstraints = False

            Me.SongBookTableAdapter.Connection = AConnection
            Me.SongBookTableAdapter.FillBy(Me.VeldaRaDataSet.SongBook)

            AConnection.Close()
        End Using

        tbSBno.Text = ""
    End Sub

    Private Sub llAddAuthor_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llAddAuthor.LinkClicked
        Dim libName As String = "New library"

        Try
            ' The prompt repeats until it returns an empty string, whether from cancelling or from
            ' a successful creation; reserved or existing names ask again.
            Do While libName <> ""
                libName = InputBox("Create Library", "Create Library", "")
                If libName <> "" Then
                    Dim sMsg As String = ""

                    'Check for invalid name
                    Select Case libName.ToLower
                        ' The name is lowercased first, so any casing of these reserved names is
                        ' rejected.
                        Case "all songs", "tous les chants", "alle songs"
                            GlobalVar.showInfoMessage(LanguageStrings.getLangLibMsg("You cannot name a Library 'All Songs'"), LanguageStrings.getLangLibMsg("Invalid name"), "OK", "")
                        Case Else
                            ' An empty result means the name is free; anything else is a message
                            ' shown to the user.
                            sMsg = VistaDBConn.LibraryExists(libName)
                            If sMsg = "" Then
                                'Continue creating new library
                                libName = Mid(libName, 1, 100) 'Change limit from 50 to 100 characters 14.77
                                Me.SongBookTableAdapter.Insert(0, "", libName)

                                ' The table is refilled so the inserted row can be found and
                                ' selected.
                                Me.SongBookTableAdapter.FillBy(Me.VeldaRaDataSet.SongBook)

                                Dim i As Integer
                                i = SongBookBindingSource.Find("BookName", libName)
                                If i >= 0 Then
                                    SongBookBindingSource.Position = i
                                End If

                                ' The name is also the key, so a duplicate key raises an error,
                                ' which is reported by the handler below.
                                colLibraries.Add(libName, libName)

                                MDIMain.createLibMenu()
                                libName = ""
                            Else
                                MsgBox(sMsg)
                            End If
                    End Select
                End If
            Loop
        Catch ex As Exception
            gMsgResult = ShowMessageBox(ex.Message, LanguageStrings.getLangMessage("Error"), "OK", "")
        End Try
    End Sub

    Private Sub lbLibraries_DoubleClick(sender As Object, e As EventArgs) Handles lbLibraries.DoubleClick
        selectLibrary()
    End Sub
End Class
