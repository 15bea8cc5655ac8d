Imports System.IO
''' <summary>
''' Exports all songs, or the songs of one library, to a .pmz5 package through xmlIO (XML data
''' under /data, pages and annotations under /Pics), and offers the database-file backup.
''' </summary>
Public Class Export

    Private Sub Export_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cbLibrary.Items.Add(getLangString("All Songs"))
        VistaDBConn.setLibraries()
        For Each strLib As String In GlobalVar.colLibraries
            cbLibrary.Items.Add(strLib)
        Next
        cbLibrary.SelectedIndex = 0
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        ' The xmlIO routines take SQL text, so a library is passed as the list of its song IDs.
        Dim strIDs As String = "select SongID from Songs", strFilter As String = ""
        If cbLibrary.SelectedIndex > 0 Then
            Dim ids As New List(Of String)
            ' The library's name is matched against the trimmed BookName, and only positive song
            ' IDs are taken.
            For Each dr As DataRow In ManageAuthors.getTable("SELECT DISTINCT SongID FROM SongBook WHERE RTRIM(BookName) = @p0 AND SongID > 0", cbLibrary.Text).Rows
                ids.Add(CInt(dr(0)).ToString)
            Next
            ' A library with no songs ends here without a message and before the save dialog
            ' opens.
            If ids.Count = 0 Then Exit Sub
            ' Each ID is a plain integer, so IDs 4 and 9 give "4,9" and the filter "where SongID
            ' in(4,9)".
            strIDs = String.Join(",", ids)
            strFilter = "where SongID in(" & strIDs & ")"
        End If
        Dim oDialog As New SaveFileDialog With {.Title = Me.Text, .Filter = "PMzip|*.pmz5", .OverwritePrompt = True}
        If oDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim backupXML As New xmlIO
        Me.Cursor = Cursors.WaitCursor
        pbExport.Value = 0
        Try
            ' The timestamp gives each export its own working folder under the temp path.
            backupXML.backupFolder = Path.GetTempPath & "ExportSongs" & Format(Now, "dd_MM_yyyy HH_mm_ss")
            Directory.CreateDirectory(backupXML.backupFolder)
            If File.Exists(oDialog.FileName) Then File.Delete(oDialog.FileName)
            backupXML.backupZipFolder = oDialog.FileName
            zipFunctions.curZipFile = oDialog.FileName
            ' SaveValid starts True; the pictures and annotations steps run only while it is still
            ' True after the step before.
            backupXML.SaveValid = True
            backupXML.ExportSongs(strFilter)
            If backupXML.SaveValid Then backupXML.ExportSelPics(pbExport, strIDs)
            If backupXML.SaveValid Then backupXML.ExportSelAnnots(pbExport, strIDs)
            Directory.Delete(backupXML.backupFolder, True)
        Catch ex As Exception
            ' Any exception is reported as a failed export with its message.
            backupXML.SaveValid = False
            backupXML.curError = ex.Message
        End Try
        Me.Cursor = Cursors.Default
        ' The bar is filled to its maximum whether the export succeeded or failed.
        pbExport.Value = pbExport.Maximum
        If backupXML.SaveValid Then
            MsgBox("Export successful", vbInformation, "Export Successful")
        Else
            MsgBox("Export failed - " & backupXML.curError, vbInformation, "Export failed")
        End If
    End Sub

    Private Sub btnBackup_Click(sender As Object, e As EventArgs) Handles btnBackup.Click
        VistaDBConn.doBackup()
    End Sub
End Class
