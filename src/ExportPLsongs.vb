''' <summary>
''' Runs a playlist export as a timer-driven sequence. Loading the form starts Timer1, and each tick
''' acts on intTime, which serves both as the current stage and as a progress-bar target. Stage 0
''' exports the songs of playlist PLID, stage 40 exports their pictures and annotations, and stage
''' 110 deletes backupXML's backupFolder, reports the result and closes the form. backupXML and PLID
''' must be set before the form loads. Whenever SaveValid is false, the export skips ahead to stage
''' 110.
''' </summary>
Public Class ExportPLsongs
    Dim mbProcessing As Boolean
    ' status variables
    Public backupXML As xmlIO
    Dim intTime As Integer

    Public PLID As Integer

    Private Sub Export_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Export Playlist Songs"
        Timer1.Enabled = True
    End Sub
    Private Sub BackupPics()
        With backupXML
            .ExportSelPics(tspb, "select SongID from PlaylistDetails where PLID = " & PLID)
            .ExportSelAnnots(tspb, "select SongID from PlaylistDetails where PLID = " & PLID)
            If Not backupXML.SaveValid Then
                SetCancelImage(pbImage)
            Else
                SetOKImage(pbImage)
            End If
            ' Setting 110 makes the next tick run the final cleanup and report.
            intTime = 110
        End With
        Exit Sub
    End Sub

    Private Sub backupSongs()

        Try

            ' Any exception is discarded here, so success is judged only by SaveValid afterwards.
            backupXML.ExportSongs("where SongID in(select SongID from PlaylistDetails where PLID = " & PLID & ")")
        Catch ex As Exception

        End Try

        If Not backupXML.SaveValid Then
            SetCancelImage(pbSongs)
        Else
            SetOKImage(pbSongs)
        End If

        ' Setting 40 makes the next tick run the picture and annotation stage.
        intTime = 40
        Exit Sub

    End Sub

    Private Sub SetCancelImage(pb As PictureBox)
        pb.Image = My.Resources.cancel
    End Sub

    Private Sub SetOKImage(pb As PictureBox)
        pb.Image = My.Resources.accept
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Try
            Select Case intTime
                Case 0
                    intTime = 41
                    tspb.Value = 10
                    SetOKImage(pbFolder)
                    Me.Refresh()
                    tspb.Refresh()
                    Dim objM As New MSG
                    PeekMessage(objM, 0, 0, 0, 0)

                    If backupXML.SaveValid Then
                        backupSongs()
                    Else
                        intTime = 110
                    End If
                Case 40
                    If backupXML.SaveValid Then
                        intTime = 91
                        tspb.Value = 50
                        BackupPics()

                    Else
                        intTime = 110
                    End If


                Case 110
                    tspb.Value = tspb.Maximum
                    Me.Refresh()
                    tspb.Refresh()
                    Timer1.Enabled = False
                    If My.Computer.FileSystem.DirectoryExists(backupXML.backupFolder) Then
                        My.Computer.FileSystem.DeleteDirectory(backupXML.backupFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    If backupXML.SaveValid Then
                        MsgBox("Export successful", vbInformation, "Export Successful")
                        Me.Close()
                    Else
                        MsgBox("Export failed - " & backupXML.curError, vbInformation, "Export failed")
                        Me.Close()
                    End If

                ' 91 is set before BackupPics starts. This empty case keeps Case Else from
                ' stepping the bar meanwhile.
                Case 91

                Case Else
                    ' For any other stage value, such as 41, the bar advances one step per tick
                    ' until it reaches intTime.
                    If tspb.Value < intTime Then
                        tspb.PerformStep()
                        tspb.Refresh()
                        Dim objM As New MSG
                        PeekMessage(objM, 0, 0, 0, 0)


                    End If

            End Select
        Catch ex As Exception

            ' The timer is stopped first so that no later tick runs while the message box is open.
            Timer1.Enabled = False


            MsgBox("Export Failed - " & ex.Message, vbInformation, "Export Failed")
            Me.Close()
        End Try
    End Sub
End Class
