''' <summary>
''' Checks three parts of the program without driving any form: how PMPart moves a page within a
''' part, how UserRegistration reports itself with no stored activation, and how zipFunctions places
''' files under chosen folders in an archive. The zip test works in a fresh temporary folder. It
''' sets the shared curZipFile before any AddFileToZip call and deletes the folder in Finally, even
''' if an assert fails.
''' </summary>
<TestFixture>
Public Class OwnTypesTests
    <Test>
    Public Sub MovingAPagePutsItAtItsNewPlaceInThePart()
        Dim part As New PMPart
        For Each name As String In {"p1.png", "p2.png", "p3.png", "p4.png"}
            part.Add(New MusicPage With {.thisImagePath = name})
        Next
        ' Example: taking p1 out of index 0 leaves p2, p3, p4, and inserting it at index 2 gives
        ' p2, p3, p1, p4. Move(3, 0) then brings p4 to the front.
        part.Move(0, 2)
        Assert.AreEqual({"p2.png", "p3.png", "p1.png", "p4.png"}, part.Cast(Of MusicPage).Select(Function(p) p.thisImagePath).ToArray())
        part.Move(3, 0)
        Assert.AreEqual("p4.png", CType(part(0), SongImages).thisImagePath)
    End Sub

    <Test>
    Public Sub WithoutAStoredActivationTheCopyIsNotRegistered()
        Dim reg As New UserRegistration
        Assert.IsFalse(reg.IsRegistered)
        Assert.AreEqual("", reg.TokenKey)
    End Sub

    <Test>
    Public Sub ExportPackagesKeepDataAndPicturesInTheirFolders()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(dir, "Hymns"))
        File.WriteAllText(Path.Combine(dir, "Songs.xml"), "<Songs />")
        File.WriteAllBytes(Path.Combine(dir, "Hymns", "page 1.png"), {1, 2, 3})
        zipFunctions.curZipFile = Path.Combine(dir, "export.zip")
        Try
            zipFunctions.AddFileToZip(Path.Combine(dir, "Songs.xml"), "", "/data")
            zipFunctions.AddFileToZip(dir & "\Hymns\page 1.png", "", "/Pics/Hymns")
            zipFunctions.AddFileToZip(Path.Combine(dir, "Songs.xml"), "", "/data")
            ' Reading the archive as ASCII lets entry names be searched as text. The number of
            ' times a name occurs is the length removed by Replace divided by the name's length.
            Dim zip As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(zipFunctions.curZipFile))
            ' Adding a file again replaces its entry: the name is in one local header and the directory.
            Assert.AreEqual(2, (zip.Length - zip.Replace("data/Songs.xml", "").Length) \ "data/Songs.xml".Length)
            ' The space in the file name is stored as %20 in the entry name.
            StringAssert.Contains("Pics/Hymns/page%201.png", zip)
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub
End Class
