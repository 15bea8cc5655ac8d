' Copies a whole folder tree to a destination while moving a ProgressBar. CopyButtonClicked stores
' the folders and the bar in module fields and resets the counters. It then walks the source tree
' once to total the file sizes, and copies the tree through CopyFileEx, whose callback
' CopyProgress sets the bar from the running byte count. All calls share these module-level
' fields, and the size total and the delegate must exist before CopyFiles runs.
Imports System.IO
Module filecopyAPI
    ' ########################
    ' ## DECLARED VARIABLES ##
    ' ########################
    Public ROOTFOLDER As String
    Public DESTFOLDER As String

    ''' <summary>
    ''' Set by CopyButtonClicked; CopyProgress writes to it, so it must be assigned before any copy
    ''' starts.
    ''' </summary>
    Private pbar As ProgressBar

    ' #################################
    ' ## KERNEL32 / API DECLARATIONS ##
    ' #################################
    ' This Function calls CopyProgessRoutine back to update the Progress Bar
    Private Declare Auto Function CopyFileEx Lib "kernel32.dll" (
       ByVal lpExistingFileName As String,
       ByVal ByVallpNewFileName As String,
       ByVal lpProgressRoutine As CopyProgressRoutine,
       ByVal ByVallpData As Integer,
       ByVal lpBool As Integer,
       ByVal dwCopyFlags As Integer) As Integer

    ' Copy Progess Callback Function Delegate
    Private Delegate Function CopyProgressRoutine(
        ByVal totalFileSize As Long,
        ByVal totalBytesTransferred As Long,
        ByVal streamSize As Long,
        ByVal streamBytesTransferred As Long,
        ByVal dwStreamNumber As Integer,
        ByVal dwCallbackReason As Integer,
        ByVal ByValhSourceFile As Integer,
        ByVal hDestinationFile As Integer,
        ByVal lpData As Integer) As Integer

    ' ##################
    ' ## MAIN ROUTINE ##
    ' ##################
    Private _copyProgressRoutine As CopyProgressRoutine

    ''' <summary>
    ''' Sum of all source file lengths in bytes, used as the denominator for the percentage.
    ''' </summary>
    Private _totalFileSize As Long = 0
    ''' <summary>
    ''' Bytes of files already finished; it grows only after each file completes, so the callback
    ''' adds the bytes of the file in progress.
    ''' </summary>
    Private _totalBytesCopied As Long = 0

    ''' <summary>
    ''' sender and e are not read; the signature mirrors a button Click handler.
    ''' </summary>
    Public Sub CopyButtonClicked(ByVal sender As Object,
                           ByVal e As System.EventArgs, _rootFolder As String, _destFolder As String, ctlProgBar As ProgressBar)
        ROOTFOLDER = _rootFolder
        DESTFOLDER = _destFolder
        pbar = ctlProgBar
        _totalFileSize = 0
        _totalBytesCopied = 0

        ' Sizes are totalled before copying so the percentage has a fixed denominator.
        GetTotalFileSize(New DirectoryInfo(ROOTFOLDER))
        ' Holding the delegate in a module field keeps it from being garbage-collected while
        ' native code may still call it.
        _copyProgressRoutine = New CopyProgressRoutine(AddressOf CopyProgress)
        CopyFiles(New DirectoryInfo(ROOTFOLDER), DESTFOLDER)
    End Sub

    Private Sub GetTotalFileSize(ByVal folder As DirectoryInfo)
        For Each file As FileInfo In folder.GetFiles()
            _totalFileSize += file.Length
        Next
        For Each subFolder As DirectoryInfo In folder.GetDirectories()
            GetTotalFileSize(subFolder)
        Next
    End Sub

    Private Sub CopyFiles(ByVal folder As DirectoryInfo,
                          ByVal destinationFolder As String)
        ' CreateDirectory also creates any missing parent folders.
        If Not Directory.Exists(destinationFolder) Then Directory.CreateDirectory(destinationFolder)

        For Each file As FileInfo In folder.GetFiles()
            Try
                ' A zero result means failure; a Win32Exception built with no arguments picks up
                ' the last Win32 error code. Passing Nothing gives 0 for the flags, so an existing
                ' destination file is overwritten, matching the CopyTo fallback.
                If CopyFileEx(file.FullName, destinationFolder & "\" & file.Name, _copyProgressRoutine, Nothing, Nothing, Nothing) = 0 Then
                    Throw New IOException("Could not copy " & file.FullName, New System.ComponentModel.Win32Exception())
                End If
            Catch ex As TypeLoadException
                ' No kernel32 (Mono on Linux): a plain copy, without progress.
                file.CopyTo(destinationFolder & "\" & file.Name, True)
            End Try
            ' Example: files of 300 and 700 bytes give a total of 1000; at 350 bytes into the
            ' second file the bar shows (300+350)/1000*100 = 65.
            _totalBytesCopied += file.Length
        Next
        ' Subfolders are copied after the files of the current folder, depth first.
        For Each folderInFolder As DirectoryInfo In folder.GetDirectories()
            CopyFiles(folderInFolder, destinationFolder & "\" & folderInFolder.Name)
        Next
    End Sub

    Private Function CopyProgress(ByVal totalFileSize As Long, ByVal totalBytesTransferred As Long, ByVal streamSize As Long, ByVal streamBytesTransferred As Long, ByVal dwStreamNumber As Integer, ByVal dwCallbackReason As Integer, ByVal hSourceFile As Integer, ByVal hDestinationFile As Integer, ByVal lpData As Integer) As Integer
        ' Guards against dividing by zero when the tree has no bytes; the bar is then left
        ' unchanged.
        If _totalFileSize > 0 Then
            ' The bar's Maximum must be at least 100, or the Value setter throws.
            pbar.Value = Convert.ToInt32(((_totalBytesCopied + totalBytesTransferred) / _totalFileSize) * 100)
        End If
        ' Lets the form repaint during the blocking native copy. The function ends without Return,
        ' so it yields 0, which CopyFileEx treats as continue.
        Application.DoEvents()
    End Function


End Module
