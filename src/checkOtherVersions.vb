''' <summary>
''' Detects whether another installed program's database can be found, using per-user registry
''' values and files on disk. checkOtherPMs clears both public flags, then tries registry keys in a
''' fixed order and stops once checkexists sets gbOtherExists. A hit on the first key also sets
''' PMLiteExists.
''' </summary>
Module checkOtherVersions
    Dim PM4reg As String = "HKEY_CURRENT_USER\SOFTWARE\VeldaRa 4"
    Dim KMreg As String = "HKEY_CURRENT_USER\SOFTWARE\DigiSheetMusic (Worship)"
    Dim SHreg As String = "HKEY_CURRENT_USER\Software\Spring Harvest Digi-Songbook"
    Dim PMLreg As String = "HKEY_CURRENT_USER\SOFTWARE\VeldaRa Lite"

    Public gbOtherExists As Boolean = False
    Public PMLiteExists As Boolean = False

    Public Sub checkOtherPMs()
        gbOtherExists = False
        PMLiteExists = False

        checkexists(PMLreg, "\Evsator Software\VeldaRa4\PMLjubaldb.vdb4")
        If gbOtherExists Then
            PMLiteExists = True
        Else 'check if PM4 exists.
            Dim passkey As String = "0"
            If My.Computer.Registry.GetValue(PM4reg, "PassKey", "0") Is Nothing Then
                passkey = "0"
            Else
                passkey = My.Computer.Registry.GetValue(PM4reg, "PassKey", "0").ToString
                ' Only the first character is compared, so a stored "7ABC" becomes "7" and enables
                ' the next check, while "0..." skips it.
                passkey = Mid(passkey, 1, 1)
            End If
            If passkey <> "0" Then checkexists(PM4reg, "\Evsator Software\VeldaRa4\PM4jubaldb.vdb4") 'it is a valid passkey
            If Not gbOtherExists Then checkexists(KMreg, "\SolvoFen\Worship Edition\KMjubaldb.vdb4")
            If Not gbOtherExists Then checkexists(SHreg, "\Spring Harvest\Digi-Songbook 2011\SHjubaldb.vdb4")
        End If
    End Sub

    Private Sub checkexists(strKey As String, strdefPath As String)
        Dim fName As String
        Dim nPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' GetValue returns Nothing when the key itself is absent, so both a missing key and a
        ' missing value fall back to the default path under My Documents.
        If My.Computer.Registry.GetValue(strKey, "dBase", nPath & strdefPath) Is Nothing Then
            fName = nPath & strdefPath
        Else
            fName = My.Computer.Registry.GetValue(strKey, "dBase", nPath & strdefPath).ToString
        End If
        If My.Computer.FileSystem.FileExists(fName) Then
            nPath = My.Computer.FileSystem.GetFileInfo(fName).DirectoryName
            ' The database file alone is not enough; a Pics folder beside it must also exist.
            If My.Computer.FileSystem.DirectoryExists(nPath & "\Pics") Then
                gbOtherExists = True
            End If
        End If
        Exit Sub
    End Sub
End Module
