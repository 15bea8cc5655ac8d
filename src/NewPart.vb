Imports VistaDB.Provider

''' <summary>
''' Instrument parts (PartsTable). From the sheet-music editor (myparentform an EditMusic2) OK adds
''' the chosen part to the song, or with mbChange puts it in place of the editor's selected part.
''' Parts are also added, renamed, deleted (when no page uses them) and imported (ImportPack) here.
''' </summary>
Public Class NewPart
    Public myparentform As Object
    Public mbChange As Boolean

    Private Sub NewPart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        refreshParts("")
    End Sub

    Private Sub refreshParts(ByVal selName As String)
        GlobalVar.dbConnections.resetPartsCol()
        lbParts.Items.Clear()
        For Each p As PMPart In GlobalVar.dbConnections.PartsCol
            lbParts.Items.Add(p)
        Next
        lbParts.SelectedIndex = lbParts.FindStringExact(selName)
    End Sub

    ''' <summary>A new name from the user, checked against the parts there are; "" when none.</summary>
    Private Function askName(ByVal strTitle As String, ByVal strOld As String) As String
        Dim strName As String = Trim(Mid(InputBox("Name of the part", strTitle, strOld), 1, 50))
        If strName = "" Or strName = strOld Then Return ""
        Dim msg As String = VistaDBConn.PartExists(strName)
        If msg <> "" Then
            GlobalVar.ShowMessageBox(msg, strTitle)
            Return ""
        End If
        Return strName
    End Function

    Private Sub tsbAdd_Click(sender As Object, e As EventArgs) Handles tsbAdd.Click
        Dim strName As String = askName(tsbAdd.Text, "")
        If strName = "" Then Exit Sub
        GlobalVar.dbConnections.getPartIDfromName(strName)
        refreshParts(strName)
    End Sub

    Private Sub tsbrename_Click(sender As Object, e As EventArgs) Handles tsbrename.Click
        Dim p As PMPart = TryCast(lbParts.SelectedItem, PMPart)
        If p Is Nothing OrElse p.PartID = 0 Then Exit Sub
        Dim strName As String = askName(tsbrename.Text, p.PMPartName)
        If strName = "" Then Exit Sub
        Using conn As New VistaDBConnection(GlobalVar.dbConnections.curConString)
            conn.Open()
            Dim cmd As VistaDBCommand = conn.CreateCommand
            cmd.CommandText = "Update PartsTable set PartName = @PartName where PartID = @PartID"
            cmd.Parameters.AddWithValue("@PartName", strName)
            cmd.Parameters.AddWithValue("@PartID", p.PartID)
            cmd.ExecuteNonQuery()
        End Using
        refreshParts(strName)
    End Sub

    Private Sub tsbDelete_Click(sender As Object, e As EventArgs) Handles tsbDelete.Click
        Dim p As PMPart = TryCast(lbParts.SelectedItem, PMPart)
        If p Is Nothing OrElse p.PartID = 0 Then Exit Sub
        Dim msg As String = VistaDBConn.DeletePart(p.PartID)
        If msg <> "" Then GlobalVar.ShowMessageBox(msg, tsbDelete.Text)
        refreshParts("")
    End Sub

    Private Sub tsbImport_Click(sender As Object, e As EventArgs) Handles tsbImport.Click
        If New ImportPack().ShowDialog() = DialogResult.OK Then refreshParts("")
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lbParts.DoubleClick
        Dim p As PMPart = TryCast(lbParts.SelectedItem, PMPart)
        If p Is Nothing Or Not btnOK.Visible Then Exit Sub
        If TypeOf myparentform Is EditMusic2 Then
            ' The editor fills the part it gets with pages, so it gets its own copy, not the shared list entry.
            Dim newPart As New PMPart With {.PartID = p.PartID, .PMPartName = p.PMPartName}
            If mbChange Then
                myparentform.changethisPart(newPart)
            Else
                myparentform.addthisparttolist(newPart)
            End If
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
