' Builds name-based GUIDs in the SHA-1 style of RFC 4122 version 5: namespace bytes and the UTF-8
' name are hashed together, and the first 16 hash bytes get version bits. SwapByteOrder converts
' between the .NET layout and network order on the way in and out.
Option Strict On
Friend NotInheritable Class WRguid

    Public Shared Function Create(namespaceID As Guid, name As String) As Guid
        Dim nameBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(name)
        Dim namespaceBytes As Byte() = namespaceID.ToByteArray()
        ' Guid.ToByteArray stores the first three fields little-endian, so swapping makes the hash
        ' input big-endian.
        SwapByteOrder(namespaceBytes)

        Dim combinedBuffer = namespaceBytes.Concat(nameBytes).ToArray()
        Dim hash As Byte()

        Using sha As System.Security.Cryptography.SHA1 = System.Security.Cryptography.SHA1.Create()
            hash = sha.ComputeHash(combinedBuffer)
        End Using

        Dim newGuid As Byte() = New Byte(15) {}
        Array.Copy(hash, 0, newGuid, 0, 16)

        newGuid(6) = CByte((newGuid(6) And &HF) Or (5 << 4))
        newGuid(8) = CByte(newGuid(8) And &H35 Or &H80)

        SwapByteOrder(newGuid)
        Return New Guid(newGuid)
    End Function

    Friend Shared Sub SwapByteOrder(guid As Byte())

        SwapBytes(guid, 0, 3)
        SwapBytes(guid, 1, 2)
        SwapBytes(guid, 4, 5)
        SwapBytes(guid, 6, 7)

    End Sub

    Private Shared Sub SwapBytes(guid As Byte(), left As Integer, right As Integer)
        Dim temp As Byte = guid(left)
        guid(left) = guid(right)
        guid(right) = temp
    End Sub

End Class
