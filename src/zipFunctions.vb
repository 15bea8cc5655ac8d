Imports System.IO
Imports System.IO.Packaging

''' <summary>
''' Writes the program's export packages (zip files read back by the import): the data files go
''' under /data and the pictures and annotations under /Pics, keeping their sub-folders.
''' </summary>
Public Module zipFunctions
    Public curZipFile As String

    ''' <summary>Adds a file to the package zipFile, or to curZipFile when zipFile is "".</summary>
    Public Sub AddFileToZip(ByVal filePath As String, ByVal zipFile As String, ByVal partFolder As String)
        Using pkg As Package = ZipPackage.Open(If(zipFile = "", curZipFile, zipFile), FileMode.OpenOrCreate, FileAccess.ReadWrite)
            AddImageFileToZip(pkg, filePath, zipFile, partFolder)
        End Using
    End Sub

    ''' <summary>Adds a file to the open package as partFolder/name, replacing a part of that name.</summary>
    Public Sub AddImageFileToZip(ByVal pkg As Package, ByVal filePath As String, ByVal zipFile As String, ByVal partFolder As String)
        Dim fileName As String = Mid(filePath, Math.Max(InStrRev(filePath, "\"), InStrRev(filePath, "/")) + 1)
        Dim partUri As Uri = PackUriHelper.CreatePartUri(New Uri(Uri.EscapeUriString(Replace(partFolder, "\", "/") & "/" & fileName), UriKind.Relative))
        If pkg.PartExists(partUri) Then pkg.DeletePart(partUri)
        Dim contentType As String = If(fileName.ToLower.EndsWith(".xml"), "text/xml", "application/octet-stream")
        Dim part As PackagePart = pkg.CreatePart(partUri, contentType, CompressionOption.Normal)
        Using source As New FileStream(filePath, FileMode.Open, FileAccess.Read), target As Stream = part.GetStream()
            source.CopyTo(target)
        End Using
    End Sub
End Module
