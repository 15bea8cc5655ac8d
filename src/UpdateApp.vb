Imports System.ComponentModel
Imports System.io
Imports System.Net
Imports System.Windows.Forms

''' <summary>
''' Downloads a new installer version into an Updates folder under the data path and then starts it.
''' Load builds the target path and checks that it sits directly in that folder. The download button
''' starts an asynchronous WebClient transfer, and its progress and completion handlers update the
''' bar and labels. The button captions hold the form's state: the download button's text chooses
''' between downloading and installing, and the cancel button's text chooses between aborting the
''' transfer and closing. After a successful download, finishDownload switches to install mode, and
''' doUpdate launches the file and closes the form.
''' </summary>
Public Class UpdateApp
    ''' <summary>
    ''' Full installer path, set in Load and cleared when the folder check fails; the completion,
    ''' finish and install steps all reuse it.
    ''' </summary>
    Private strDownloadFile As String = ""
    ''' <summary>
    ''' A new client is created for each download start, so it is Nothing until the first click.
    ''' </summary>
    Private client As WebClient

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' The caption reads Cancel only after DownloadFileAsync has started, so this branch aborts
        ' the transfer instead of closing; the completion handler then reports the cancellation.
        If Cancel_Button.Text = LanguageStrings.getLangString("Cancel") Then
            Try
                If client IsNot Nothing AndAlso client.IsBusy = True Then
                    client.CancelAsync()
                End If
            Catch ex As Exception

            End Try
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Converts byte counts to megabytes for the label; for example, 1,572,864 of 10,485,760 bytes
    ''' shows "1.500Mb of 10.000Mb" and sets the bar to 15.
    ''' </summary>
    Private Sub client_ProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        ' Calculate download percentage 
        Dim dblDownloadRecvd As Double = Double.Parse(e.BytesReceived.ToString())
        Dim dblDownloadTotal As Double = Double.Parse(e.TotalBytesToReceive.ToString())
        Dim percentage As Double = dblDownloadRecvd / dblDownloadTotal * 100
        lblstatus.Text = Format(dblDownloadRecvd / (1024 * 1024), "0.000") & "Mb of " & Format(dblDownloadTotal / (1024 * 1024), "0.000") & "Mb"
        ' The bar only moves when the server reported a positive total size; WebClient gives -1
        ' when the size is unknown.
        If dblDownloadTotal > 0 Then
            ' Truncation rounds down, so 99.9 percent shows as 99.
            ProgressBar1.Value = Int32.Parse(Math.Truncate(percentage).ToString())
        End If

    End Sub

    Private Sub client_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' On cancel or error the partly written file is deleted, so a later click cannot treat it
        ' as already downloaded, and the form returns to its download-ready state.
        If e.Cancelled OrElse e.Error IsNot Nothing Then
            If My.Computer.FileSystem.FileExists(strDownloadFile) = True Then
                My.Computer.FileSystem.DeleteFile(strDownloadFile)
            End If
            If e.Cancelled Then
                updateStatus(LanguageStrings.getLangString("Download cancelled"))
            Else
                updateStatus(e.Error.Message)
            End If
            Cancel_Button.Text = LanguageStrings.getLangString("Close")
            btnStartDownload.Text = LanguageStrings.getLangString("Download")
            btnStartDownload.Enabled = True
            ProgressBar1.Visible = False
            lblUpdate.Visible = False
            lldetails.Visible = False
            lblLocn.Visible = False

        Else
            updateStatus(LanguageStrings.getLangString("Download Complete"))
            finishDownload()
        End If
    End Sub

    ''' <summary>
    ''' Puts the form in install mode; the "Install update" caption is what btnStartDownload_Click
    ''' tests to call doUpdate on the next click. This runs after a successful download and when the
    ''' file already exists.
    ''' </summary>
    Private Sub finishDownload()
        Cancel_Button.Text = LanguageStrings.getLangString("Close")
        btnStartDownload.Text = LanguageStrings.getLangString("Install update")
        btnStartDownload.Enabled = True
        ProgressBar1.Visible = False

        lblUpdate.Visible = True
        lblUpdate.Text = LanguageStrings.getLangString("If you click 'Install update' VeldaRa Professional will close and the installation will begin.") & vbCrLf & LanguageStrings.getLangString("OR") & vbCrLf & LanguageStrings.getLangString("You can install the update later.")
        lblLocn.Text = LanguageStrings.getLangString("Location of update:") & vbCrLf & strDownloadFile
        lldetails.Visible = True
    End Sub

    ''' <summary>
    ''' Cancelling here stops the transfer when the form closes mid-download, and the completion
    ''' handler then removes the partial file.
    ''' </summary>
    Private Sub UpdateApp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If client IsNot Nothing AndAlso client.IsBusy = True Then
                client.CancelAsync()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateApp_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblCurversion.Text = "Current version: " & My.Application.Info.Version.ToString
        lblNewversion.Text = "New version: " & gNewVersion
        ' The version text is part of the path, so isInUpdatesFolder rejects values such as one
        ' containing "..\" that would point outside Updates, and the download button stays
        ' disabled.
        strDownloadFile = dataPath & "\Updates\PMProfessional_" & gNewVersion & ".msi"
        If Not isInUpdatesFolder(strDownloadFile) Then
            strDownloadFile = ""
            btnStartDownload.Enabled = False
        End If
        ProgressBar1.Visible = False
        lblUpdate.Visible = False
        lldetails.Visible = False
        lblLocn.Visible = False
        lblstatus.Text = ""
        Cancel_Button.Text = LanguageStrings.getLangString("Close")
        ' A file left at the target from an earlier session is removed, so the next click
        ' downloads it again.
        If My.Computer.FileSystem.FileExists(strDownloadFile) = True Then
            My.Computer.FileSystem.DeleteFile(strDownloadFile)
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            PMProdetails.PMSoftwareLink("https://www.vendor.example/Support/Version-History-Professional")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnStartDownload_Click(sender As Object, e As EventArgs) Handles btnStartDownload.Click
        'check directory exists
        If My.Computer.FileSystem.DirectoryExists(dataPath & "\Updates") = False Then
            My.Computer.FileSystem.CreateDirectory(dataPath & "\Updates")
        End If
        ' The comparison uses the localized string, so it must match exactly what finishDownload
        ' set.
        If btnStartDownload.Text = LanguageStrings.getLangString("Install update") Then
            'process update
            doUpdate()
        Else
            'check file is available
            If My.Computer.FileSystem.FileExists(strDownloadFile) = True Then
                updateStatus("PMProfessional_" & gNewVersion & LanguageStrings.getLangString(".msi is already downloaded"))
                finishDownload()
            Else
                updateStatus(LanguageStrings.getLangString("Downloading, please wait ..."))
                ProgressBar1.Visible = True
                client = New WebClient()
                ' Handlers are attached before the asynchronous start so that no progress or
                ' completion event is missed.
                AddHandler client.DownloadProgressChanged, AddressOf client_ProgressChanged
                AddHandler client.DownloadFileCompleted, AddressOf client_DownloadCompleted
                Try
                    client.DownloadFileAsync(New Uri(My.Settings.UpdateDownloadUrl & "PMProfessional_" & gNewVersion & ".msi"), strDownloadFile)
                    btnStartDownload.Text = LanguageStrings.getLangString("Downloading")
                    btnStartDownload.Enabled = False
                    Cancel_Button.Text = LanguageStrings.getLangString("Cancel")

                Catch ex As Exception
                    client.CancelAsync()
                    ProgressBar1.Visible = False
                    updateStatus(ex.Message)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when a file name is present and its normalized parent folder, with
    ''' trailing separators trimmed, equals the Updates folder ignoring case; "Updates\x.msi"
    ''' passes, while "Updates\sub\x.msi" and "Updates\..\x.msi" fail. Any path-resolution exception
    ''' gives False.
    ''' </summary>
    Private Function isInUpdatesFolder(strPath As String) As Boolean
        Try
            Dim strBase As String = Path.GetFullPath(dataPath & "\Updates").TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
            Dim strFull As String = Path.GetFullPath(strPath)
            Dim strDir As String = Path.GetDirectoryName(strFull)
            If strDir Is Nothing OrElse String.IsNullOrEmpty(Path.GetFileName(strFull)) Then Return False
            Return String.Equals(strDir.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar), strBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the same text to both the status strip label and the form's status label.
    ''' </summary>
    Private Sub updateStatus(strtext As String)
        tslbl.Text = strtext

        lblstatus.Text = strtext
    End Sub


    Private Sub doUpdate()
        ' Flags the main form that an update was requested before the installer is launched.
        MDIMain.mbgetupdate = True
        showInfoMessage(LanguageStrings.getLangMessage("Once the update is complete you will need to restart VeldaRa."), LanguageStrings.getLangMessage("Update PM Pro"), "OK", "")

        ' Opens the .msi through the shell, which passes it to the installer registered for that
        ' file type.
        System.Diagnostics.Process.Start(strDownloadFile)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub lldetails_Click(sender As Object, e As EventArgs) Handles lldetails.Click
        ' Toggles the location label that finishDownload filled in.
        lblLocn.Visible = Not lblLocn.Visible
    End Sub

End Class
