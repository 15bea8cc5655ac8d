Imports System.IO
''' <summary>
''' Lists the files in the picture folder that no song page, page annotation or chord annotation
''' uses, and deletes the ones the user ticks. Filled each time the form is shown, because the
''' caller reuses the default instance.
''' </summary>
Public Class Pictures

    ''' <summary>
    ''' VisibleChanged fires on both show and hide; only showing rebuilds the list, so each reuse of
    ''' the form sees the current files.
    ''' </summary>
    Private Sub Pictures_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then listFiles()
    End Sub

    Private Sub listFiles()
        ' Case-insensitive, as Windows file names are, so a stored path that differs only in
        ' letter case still counts as used.
        Dim used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim lngUsed, lngUnused As Long
        Dim intUsed As Integer
        Me.Cursor = Cursors.WaitCursor
        clbFiles.Items.Clear()
        Try
            For Each dr As DataRow In ManageAuthors.getTable("SELECT ImgPath, imgAnnotation FROM SongImages").Rows
                used.Add(dr(0).ToString)
                ' Annotation files sit in the Annotations subfolder, so their stored names get
                ' that prefix to match the relative paths built below; an empty name gives
                ' "Annotations\" alone, which no file path equals.
                used.Add("Annotations\" & dr(1).ToString)
            Next
            For Each dr As DataRow In ManageAuthors.getTable("SELECT pageAnnotation FROM SongChordAnnots").Rows
                used.Add("Annotations\" & dr(0).ToString)
            Next
            For Each strFile As String In Directory.GetFiles(picFolder, "*", SearchOption.AllDirectories)
                ' The path relative to picFolder, where the +1 drops the separator after the
                ' folder; forward slashes become backslashes so these paths match the stored keys.
                Dim strRel As String = strFile.Substring(picFolder.Length + 1).Replace("/", "\")
                If used.Contains(strRel) Then
                    intUsed += 1
                    lngUsed += New FileInfo(strFile).Length
                Else
                    clbFiles.Items.Add(strRel)
                    lngUnused += New FileInfo(strFile).Length
                End If
            Next
        Catch ex As Exception
            ShowMessageBox(ex.Message, getLangMessage("Error"))
        End Try
        Me.Cursor = Cursors.Default
        ' Sizes are in MB of 1,048,576 bytes: 5,242,880 bytes shows as 5.0 MB.
        lblUsed.Text = getLangString("No.of used files: ") & intUsed & "   " & getLangString("Total used storage: ") & Format(lngUsed / 1048576, "0.0") & " MB"
        lblUnused.Text = getLangString("No.of unused files: ") & clbFiles.Items.Count & "   " & getLangString("Total unused file size: ") & Format(lngUnused / 1048576, "0.0") & " MB"
    End Sub

    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        For i As Integer = 0 To clbFiles.Items.Count - 1
            clbFiles.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If clbFiles.CheckedItems.Count = 0 Then
            showInfoMessage(getLangMessage("Please select the item you wish to delete"), getLangMessage("No selection"))
            Exit Sub
        End If
        If MsgBox(getLangMessage("Are you sure you want to delete the selected files?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, getLangMessage("Confirm delete")) <> MsgBoxResult.Yes Then Exit Sub
        Dim intDeleted As Integer = 0
        ' A file that cannot be deleted is reported and skipped, and the rest are still tried.
        For Each strRel As String In clbFiles.CheckedItems
            Try
                File.Delete(picFolder & "\" & strRel)
                intDeleted += 1
            Catch ex As Exception
                ShowMessageBox(strRel & ": " & ex.Message, getLangMessage("Error"))
            End Try
        Next
        showInfoMessage(intDeleted & getLangMessage(" files deleted."), getLangMessage("Deletion completed"))
        ' Listing again drops the deleted files and updates both totals.
        listFiles()
    End Sub
End Class
