' Checks synchronously for a ClickOnce update and, if one exists, installs it and restarts the
' application. Optional updates ask the user first, while mandatory ones only show a notice before
' installing. Failures to check or download show a message and leave the running version in place.
Imports System.Deployment.Application
Module checkUpdates
    Public Sub InstallUpdateSyncWithInfo()

        Dim info As UpdateCheckInfo = Nothing

        ' When the application was not deployed through ClickOnce, the method returns without any
        ' message.
        If ApplicationDeployment.IsNetworkDeployed Then
            Dim ad As ApplicationDeployment = ApplicationDeployment.CurrentDeployment

            ' CheckForDetailedUpdate blocks until the server answers. Both caught failures show a
            ' message and return, so info is read only after a successful check. Exceptions of
            ' other types propagate to the caller.
            Try
                info = ad.CheckForDetailedUpdate()

            Catch dde As DeploymentDownloadException
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox("The new version of the application cannot be downloaded at this time. " +
                    ControlChars.Lf + ControlChars.Lf + "Please check your network connection, or try again later. Error: " _
                       + dde.Message, "Cannot check for updates", "OK", "")
                Return

            Catch ioe As InvalidOperationException
                GlobalVar.gMsgResult = GlobalVar.ShowMessageBox("This application cannot be updated. It is likely not a ClickOnce application. Error: " _
                    + ioe.Message, "Cannot update", "OK", "")

                Return
            End Try

            If info.UpdateAvailable Then
                ' doUpdate turns False only when an optional update is declined. A mandatory
                ' update is always installed after its notice.
                Dim doUpdate As Boolean = True

                If Not info.IsUpdateRequired Then
                    Dim dr As DialogResult = GlobalVar.ShowMessageBox("An update is available. Would you like to update the application now?", "Update Available", "OK", "Cancel")
                    ' Any result other than OK, such as Cancel or closing the box, declines the
                    ' update.
                    If Not (System.Windows.Forms.DialogResult.OK = dr) Then
                        doUpdate = False
                    End If
                Else
                    ' Display a message that the app MUST reboot. Display the minimum required version.
                    GlobalVar.gMsgResult = GlobalVar.ShowMessageBox("This application has detected a mandatory update from your current " &
                             "version to version " + info.MinimumRequiredVersion.ToString() +
                             ". The application will now install the update and restart.",
                             "Update Available", "OK", "")
                End If

                If doUpdate Then
                    Try
                        ' Update blocks while the new version downloads and installs. The restart
                        ' happens only after the user dismisses the completion message. A download
                        ' failure leaves the current version running and does not restart.
                        ad.Update()
                        GlobalVar.gMsgResult = GlobalVar.ShowMessageBox("The application has been upgraded, and will now restart.", "Update complete", "OK", "")
                        Application.Restart()

                    Catch dde As DeploymentDownloadException
                        GlobalVar.gMsgResult = GlobalVar.ShowMessageBox("Cannot install the latest version of the application. " +
                            ControlChars.Lf + ControlChars.Lf + "Please check your network connection, or try again later.", "Cannot update", "OK", "")
                        Return
                    End Try
                End If
            End If
        End If
    End Sub
End Module
