' Layout and selection handlers for the song selection form. changeSplitterPositions restores
' saved splitter distances from CurrentUser according to whether the main window is taller than
' wide, checking each distance against the panel minimum sizes and swallowing any error. The Bible
' and parts handlers act only once mbFirst is set.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports Syncfusion.Data
Imports Syncfusion.Windows.Forms.Grid

Partial Public Class SelectSong
    Inherits System.Windows.Forms.Form

    Private Sub changeSplitterPositions()
        If MDIMain.Width < MDIMain.Height Then 'Continue because outside screen will result in error
            ' Splitter1 is applied only when it is positive and smaller than the container height,
            ' so a zero saved value leaves the designer layout.
            If scMain.Height > CurrentUser.Splitter1 And CurrentUser.Splitter1 > 0 Then
                Try
                    If CurrentUser.Splitter1 > scMain.Panel1MinSize And CurrentUser.Splitter1 < scMain.Height - scMain.Panel2MinSize Then
                        scMain.SplitterDistance = CurrentUser.Splitter1
                    End If
                Catch ex As Exception
                End Try
            End If
            Try
                ' In portrait the selection splitter gets one third of the main window width. For
                ' example, a 900 wide window gives 300, applied only if that is under half of
                ' scSelect's width and leaves both panels their minimum sizes.
                Dim dist As Integer = MDIMain.Width \ 3
                If dist < scSelect.Width \ 2 And dist > scSelect.Panel1MinSize And dist < scSelect.Width - scSelect.Panel2MinSize Then
                    scSelect.SplitterDistance = dist
                    tlpSelect.Width = dist
                End If
            Catch ex As Exception
            End Try
        Else
            If scMain.Width > CurrentUser.Splitter1 And CurrentUser.Splitter1 > 0 Then
                Try
                    If CurrentUser.Splitter1 > scMain.Panel1MinSize And CurrentUser.Splitter1 < scMain.Width - scMain.Panel2MinSize Then
                        scMain.SplitterDistance = CurrentUser.Splitter1
                    End If
                Catch ex As Exception
                End Try
            End If
            If scSelect.Height > CurrentUser.Splitter2 And CurrentUser.Splitter2 > 0 Then
                Try
                    If CurrentUser.Splitter2 > scSelect.Panel1MinSize And CurrentUser.Splitter2 < scSelect.Height - scSelect.Panel2MinSize Then
                        scSelect.SplitterDistance = CurrentUser.Splitter2
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub btnFilter_Click(sender As Object, e As EventArgs)
        FindSong.ShowDialog()

    End Sub
    Private Sub mccbBible_SelectedIndexChanged(sender As Object, e As EventArgs) Handles mccbBible.SelectedIndexChanged
        If gIndexViewed AndAlso mbFirst Then
            mbPlaylist = False
            ' Checking the Bible radio button returns here without searching; the search runs only
            ' when the button was already checked.
            If Not rbBible.Checked Then
                rbBible.Checked = True
                Exit Sub
            End If
            searchBiblenew()
        End If
    End Sub
    Private Sub cbParts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbParts.SelectedIndexChanged
        If mbFirst And gbMusicKey.Visible Then

            Try
                ' PMParts is indexed from one, so combo index 0 maps to the first part; a bad
                ' index is silently ignored.
                changePart(curSong, CType(curSong.PMParts(cbParts.SelectedIndex + 1), PMPart).PartID)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub tcPL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tcPL.SelectedIndexChanged
        ' Selecting the second tab collapses the lower panel of scSelect; any other tab shows it
        ' again.
        If tcPL.SelectedIndex = 1 Then
            scSelect.Panel2Collapsed = True
        Else
            scSelect.Panel2Collapsed = False
        End If
    End Sub


    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles tsmExpLyrics.Click
        PrintSongsheet("PLSongSheet")
    End Sub

End Class
