Imports System.IO
Imports System.IO.Packaging
''' <summary>
''' Picks an export package, unpacks it into a temporary folder (Data and Pics, the names the
''' readers use) and prepares GlobalVar.frmImp to import its songs; the caller then shows frmImp.
''' </summary>
Public Class ImportPMzip

    Private Sub ImportPMzip_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fillLibraries(cbLibrary)
    End Sub

    ''' <summary>Lists "None" and the libraries; the import adds the songs to the one chosen.</summary>
    Friend Shared Sub fillLibraries(cb As ComboBox)
        ' Index 0 is this "None" entry, so a SelectedIndex above 0 always means a real library in
        ' both import forms.
        cb.Items.Add(getLangLibMsg("None (All Songs)"))
        VistaDBConn.setLibraries()
        For Each strLib As String In GlobalVar.colLibraries
            cb.Items.Add(strLib)
        Next
        cb.SelectedIndex = 0
    End Sub

    ''' <summary>Imported songs without a MaintDate take their CreateDate, which the duplicate test reads.</summary>
    Friend Shared Sub setMaintDates(dt As DataTable)
        For Each dr As DataRow In dt.Rows
            ' A missing CreateDate becomes now; a missing MaintDate then copies CreateDate, so a
            ' row lacking both gets the same time in each.
            If dr.IsNull("CreateDate") Then dr("CreateDate") = Date.Now
            If dr.IsNull("MaintDate") Then dr("MaintDate") = dr("CreateDate")
        Next
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using dlg As New OpenFileDialog With {.Filter = "PMzip|*.pmz5;*.zip"}
            If dlg.ShowDialog() = DialogResult.OK Then tbFile.Text = dlg.FileName
        End Using
    End Sub

    ''' <summary>Image names are stored with "_" for spaces in the package's XML, so the files get the same.</summary>
    Private Sub unpack(strZip As String, strFolder As String)
        Using pkg As Package = ZipPackage.Open(strZip, FileMode.Open, FileAccess.Read)
            For Each part As PackagePart In pkg.GetParts()
                ' Part URIs are escaped and start with "/": "/pics/My%20Song.jpg" becomes the
                ' segments "pics" and "My Song.jpg".
                Dim names As String() = Uri.UnescapeDataString(part.Uri.OriginalString).TrimStart("/"c).Split("/"c)
                ' The first segment is compared in lower case; it becomes "Data" or "Pics" for the
                ' path, and parts under any other top-level name are not written.
                Select Case names(0).ToLower
                    Case "data"
                        names(0) = "Data"
                    Case "pics"
                        names(0) = "Pics"
                        ' Only the file name gets spaces replaced, so the example above is written
                        ' as Pics\My_Song.jpg.
                        names(names.Length - 1) = names(names.Length - 1).Replace(" ", "_")
                    Case Else
                        Continue For
                End Select
                ' A ".." segment would lead outside strFolder, so such a part is not written.
                If Array.IndexOf(names, "..") >= 0 Then Continue For
                Dim strPath As String = Path.Combine(strFolder, String.Join(Path.DirectorySeparatorChar, names))
                Directory.CreateDirectory(Path.GetDirectoryName(strPath))
                ' FileMode.Create replaces a file of the same name already in the folder.
                Using src As Stream = part.GetStream(), dest As New FileStream(strPath, FileMode.Create)
                    src.CopyTo(dest)
                End Using
            Next
        End Using
    End Sub

    Private Shared Sub addTable(ds As DataSet, dt As DataTable, strName As String)
        ' A DataTable can belong to only one DataSet at a time, so a renamed copy is added and the
        ' source table is left where it was.
        Dim dtCopy As DataTable = dt.Copy()
        dtCopy.TableName = strName
        ds.Tables.Add(dtCopy)
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If tbFile.Text = "" Then Exit Sub
        Dim impXML As New xmlIO
        Dim dsI As New DataSet
        Me.Cursor = Cursors.WaitCursor
        Try
            impXML.backupFolder = Path.Combine(Path.GetTempPath, "ImportSongs" & Format(Now, "yyyyMMdd_HHmmss"))
            unpack(tbFile.Text, impXML.backupFolder)
            ' Songs.xml is read into this database's Songs columns, so dates and flags keep their types.
            Dim dtSongs As DataTable = ManageAuthors.getTable("SELECT * FROM Songs WHERE SongID = 0")
            ' "NewDataSet" and "Table" are the names a default DataSet and DataTable carry, so the
            ' XML's elements load into this table; IgnoreSchema keeps its columns and types.
            dtSongs.TableName = "Table"
            Dim dsXML As New DataSet("NewDataSet")
            dsXML.Tables.Add(dtSongs)
            dsXML.ReadXml(impXML.backupFolder & "\Data\Songs.xml", XmlReadMode.IgnoreSchema)
            ' The filled table is taken out of dsXML before it is used on its own below.
            dsXML.Tables.Remove(dtSongs)
            setMaintDates(dtSongs)
            addTable(dsI, dtSongs, "Song")
            addTable(dsI, impXML.XMLSongTitlesdt(), "Titles")
            addTable(dsI, impXML.XMLSongImagesdt(), "Images")
            addTable(dsI, impXML.XMLSongAnnotsdt(), "ChordAnnots")
            addTable(dsI, impXML.XMLSongTopicsdt(), "Topics")
            addTable(dsI, impXML.XMLSongAuthors(), "Authors")
            addTable(dsI, impXML.XMLSongBibleRefsdt(), "BibleRefs")
            addTable(dsI, impXML.XMLSongLibrariesdt(), "SongLibraries")
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' On any failure the form stays open, frmImp is not set and nothing is passed to the
            ' caller.
            showInfoMessage(getLangMessage("Cannot import") & ": " & ex.Message, getLangMessage("Cannot import"))
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        ' The folder path is held in a local so the handler below deletes this import's folder
        ' when frmImp closes.
        Dim strFolder As String = impXML.backupFolder
        GlobalVar.frmImp = New ProcessImport
        With GlobalVar.frmImp
            .dsI = dsI
            .fromPMzip = True
            .fromvdb5 = True
            .impXMLIO = impXML
            .frmCaller = Me.Name
            ' intOverwrite is 0 for rbSkip, 1 for rbNewer and 2 otherwise.
            .intOverwrite = If(rbSkip.Checked, 0, If(rbNewer.Checked, 1, 2))
            ' An empty string means no library was chosen.
            .impLibrary = If(cbLibrary.SelectedIndex > 0, cbLibrary.Text, "")
        End With
        ' The unpacked folder is deleted only when the import form closes, since the import reads
        ' its files until then.
        AddHandler GlobalVar.frmImp.FormClosed, Sub(s, ev) Directory.Delete(strFolder, True)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
