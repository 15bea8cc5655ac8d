' Handles application-wide events and holds two startup helpers. At startup it registers the
' Syncfusion license. On shutdown it releases the shared song, playlist, library, Bible and
' country state. Unhandled exceptions are shown in a message box with a localized caption. The
' helpers load font files into a shared collection and switch to the default database when the
' configured one is missing.
Imports System.Threading.Thread
Imports System.Drawing.Text
Imports Syncfusion.Licensing
Imports DocToPDFConverter
Imports Syncfusion.Windows.Forms.PdfViewer
Imports Syncfusion.Grouping
Namespace My
    Partial Friend Class MyApplication

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            ' Any failure while clearing is swallowed so shutdown still completes.
            Try
                curSongs = Nothing
                colLibraries = Nothing
                curPlaylist = Nothing
                curTopic = Nothing
                curAuthor = Nothing
                curBible = Nothing
                curLibrary = Nothing
                curIcons = Nothing
                colCountries = Nothing

            Catch ex As Exception

            End Try
        End Sub

        Private Sub CreateFontCol()
            With pfc
                ' Files are not filtered by extension, so every file in fontFolder is passed to
                ' AddFontFile.
                For Each font_file In My.Computer.FileSystem.GetFiles(fontFolder)
                    .AddFontFile(font_file)
                Next
            End With
        End Sub


        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            SyncfusionLicenseProvider.RegisterLicense("YOUR-SYNCFUSION-LICENSE-KEY")

        End Sub

        Private Sub checkDbaseExists()
            Dim msg As String
            Try
                ' When the file exists nothing changes; otherwise the user is told and the default
                ' database name replaces curDBase.
                If My.Computer.FileSystem.FileExists(dbConnections.curDBase) = True Then

                Else
                    msg = "The database cannot be found at:" & vbCrLf & dbConnections.curDataPath & "," & vbCrLf & "VeldaRa will attempt to open the default database."

                    MsgBox(msg)

                    VistaDBConn.getDefaultDbase()                   ' then try the default name and location
                    dbConnections.curDBase = CurrentUser.dBaseName
                End If

            Catch ex As Exception
                ' A failure leaves curDBase as it was.
                Exit Sub

            End Try

        End Sub

        
        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' The caption comes from the language lookup for "Error".
            MsgBox(e.Exception.Message, MsgBoxStyle.Information, LanguageStrings.getLangMessage("Error"))
        End Sub
        ''' <summary>
        ''' These values match the Windows PROCESS_DPI_AWARENESS levels.
        ''' </summary>
        Private Enum DpiAwareness As Integer

            None = 0
            SystemAware = 1
            PerMonitorAware = 2

        End Enum
    End Class

End Namespace
