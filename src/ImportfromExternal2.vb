Imports System.IO
Imports VistaDB.Provider
''' <summary>
''' Picks another installation's database, lists its songs, and prepares GlobalVar.importcon and
''' GlobalVar.frmImp to import the ticked ones; the caller then shows frmImp.
''' </summary>
Public Class ImportfromExternal2
    ''' <summary>
    ''' Rows keep the order of the items in clbSongs, so a checked index is also the row index in
    ''' this table.
    ''' </summary>
    Private dtSongs As DataTable

    Private Sub ImportfromExternal2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ImportPMzip.fillLibraries(cbLibrary)
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using dlg As New OpenFileDialog With {.Filter = "VeldaRa database|*.vdb5;*.vdb4"}
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' Separators are made alike and case is ignored, so "C:\Data\x.vdb5" and
            ' "c:/data/X.VDB5" count as the same file.
            If String.Equals(dlg.FileName.Replace("\", "/"), dbConnections.curDBase.Replace("\", "/"), StringComparison.OrdinalIgnoreCase) Then
                showInfoMessage(getLangMessage("This is the current database in use! Please browse to another one for import."), getLangMessage("In use"))
                Exit Sub
            End If
            Dim con As New dbConClass
            ' The connection below uses this new dbConClass set to the picked file, not the
            ' database currently open.
            con.curDBase = dlg.FileName
            Try
                dtSongs = New DataTable
                Using vcon As New VistaDBConnection(con.curConString)
                    Dim da As New VistaDBDataAdapter("SELECT * FROM Songs ORDER BY DefaultTitle", vcon)
                    da.Fill(dtSongs)
                End Using
                ImportPMzip.setMaintDates(dtSongs)
            Catch ex As Exception
                ' Any failure to open or read the Songs table is reported as no usable database,
                ' and importcon, tbFile and the list are not changed.
                showInfoMessage(getLangMessage("This folder does not contain a VeldaRa 5 database."), getLangMessage("Cannot import"))
                Exit Sub
            End Try
            GlobalVar.importcon = con
            tbFile.Text = dlg.FileName
            clbSongs.Items.Clear()
            For Each dr As DataRow In dtSongs.Rows
                ' Every listed song starts ticked.
                clbSongs.Items.Add(dr("DefaultTitle").ToString, True)
            Next
        End Using
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        For i As Integer = 0 To clbSongs.Items.Count - 1
            clbSongs.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If clbSongs.CheckedIndices.Count = 0 Then
            showInfoMessage(getLangMessage("Select which songs you want to import"), getLangMessage("No selection"))
            Exit Sub
        End If
        ' Clone copies only the columns; ImportRow then copies each ticked row with its values
        ' into the new table.
        Dim dt As DataTable = dtSongs.Clone()
        For Each i As Integer In clbSongs.CheckedIndices
            dt.ImportRow(dtSongs.Rows(i))
        Next
        Dim dsI As New DataSet
        dsI.Tables.Add(dt)
        GlobalVar.frmImp = New ProcessImport
        With GlobalVar.frmImp
            .dsI = dsI
            .fromPMzip = False
            ' fromvdb5 is True only for a .vdb5 file, so a .vdb4 database gives False.
            .fromvdb5 = Path.GetExtension(tbFile.Text).ToLower = ".vdb5"
            .frmCaller = Me.Name
            ' The overwrite choice uses the same coding as the package import: 0 skip, 1 newer, 2
            ' otherwise.
            .intOverwrite = If(rbSkip.Checked, 0, If(rbNewer.Checked, 1, 2))
            .impLibrary = If(cbLibrary.SelectedIndex > 0, cbLibrary.Text, "")
        End With
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
