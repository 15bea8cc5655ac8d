Imports System.Security.Cryptography
Imports System.IO
Imports VistaDB.Provider
Imports System.ServiceModel
Partial Public Class MDIMain
    Inherits System.Windows.Forms.Form

#Region "Global Subs"
    Friend WithEvents mnuUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem

    Private Sub mnuUpdate_Click(sender As Object, e As EventArgs)
        Try
            GetUpdate()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows the update dialog unless a child window is open. The main window closes only when the
    ''' dialog returns OK and mbgetupdate is True.
    ''' </summary>
    Private Sub GetUpdate()
        ' Reset first so that a flag left over from an earlier run cannot close the window.
        mbgetupdate = False
        If IsChildWindowOpen() Then
        Else
            Dim frmupdate As New UpdateApp
            frmupdate.ShowDialog()

            If frmupdate.DialogResult = Windows.Forms.DialogResult.OK Then
                If mbgetupdate Then
                    Me.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks the web service for the latest version, then shows either the update menu or the
    ''' new-product menu.
    ''' </summary>
    Private Sub checkforUpdate()
        ' Both menus are hidden up front, so any failure below leaves them hidden.
        mnuUpdate.Visible = False
        mnuNew.Visible = False
        Me.Cursor = Cursors.WaitCursor
        Try
            Using PM5WebServiceclient As New PM5WebService2.PM5user2SoapClient
                Dim latestversion As String = PM5WebServiceclient.getPM2Proversion("PMPro2$$version")
                Me.Cursor = Cursors.Default
                Dim newversion As Integer = 0
                Dim curversion As Integer
                Dim bnewversion As Boolean = False
                Try
                    curversion = Format(My.Application.Info.Version.Minor, "00") & Format(My.Application.Info.Version.Build, "00") & Format(My.Application.Info.Version.Revision, "00")
                    Dim vers() As String
                    vers = Split(latestversion, ".")
                    ' A reply with fewer than four parts leaves newversion at 0, so no update is
                    ' offered.
                    If vers.Length > 3 Then
                        ' A major version of 6 shows the new-product menu instead and skips the
                        ' update comparison.
                        If vers(0) = "6" Then
                            mnuNew.Visible = True
                            Exit Sub
                        End If
                        newversion = Format(CInt(vers(1)), "00") & Format(CInt(vers(2)), "00") & Format(CInt(vers(3)), "00")
                    End If
                    If newversion > curversion Then
                        bnewversion = True
                    End If
                Catch ex As Exception
                    'just compare strings 
                    If latestversion <> My.Application.Info.Version.ToString Then
                        bnewversion = True
                    End If
                End Try
                If bnewversion Then
                    mnuUpdate.Visible = True
                    ' Keeps the version string exactly as the server returned it, not the packed
                    ' number.
                    gNewVersion = latestversion 'keep new version number
                Else
                    mnuUpdate.Visible = False
                End If
            End Using
        Catch ex As Exception

        End Try
        ' Restores the cursor on every path that reaches here, including when the service call
        ' throws.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub tsmPDFsingle_Click(sender As Object, e As EventArgs)
        ' No is the default button, so pressing Enter cancels the import.
        If MsgBox(getLangMessage("This section is for adding many songs from a folder of PDF files.") & vbCrLf &
            getLangMessage("Are you sure you want to do this?") & vbCrLf &
            getLangMessage("If you just want to import one song then press 'No', go to 'New Song' and import chord sheet or sheet music"),
                  MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2,
                  getLangMessage("Confirm")) = MsgBoxResult.No Then Exit Sub
        ' This is checked only after the confirmation, so the prompt still appears when the import
        ' will not open.
        If IsChildWindowOpen() Then Exit Sub

        Dim frmPDFs1ich As ManyPDFs1Each
        frmPDFs1ich = New ManyPDFs1Each
        frmPDFs1ich.ShowDialog()
    End Sub
    Private Sub tsmPDFMultiple_Click(sender As Object, e As EventArgs)
        If MsgBox(getLangMessage("This section is for adding more than one song from a pdf file which contains many songs.") & vbCrLf &
            getLangMessage("Are you sure you want to do this?") & vbCrLf &
            getLangMessage("If you just want to import one song then press 'No', go to 'New Song' and import chord sheet or sheet music"),
                  MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2,
                  getLangMessage("Confirm")) = MsgBoxResult.No Then Exit Sub
        If IsChildWindowOpen() Then Exit Sub
        Dim frmmanysongs As OnePDFManySongs
        frmmanysongs = New OnePDFManySongs
        frmmanysongs.ShowDialog()
    End Sub
    Private Sub tsbTuner_Click(sender As Object, e As EventArgs)
        Dim t As Tuner
        t = New Tuner
        Tuner.ShowDialog()
    End Sub
    Private Sub tsmManageLinkIcons_Click(sender As Object, e As EventArgs)
        Dim frm As New ManageLinkIcons
        frm.ShowDialog()

    End Sub
    Private Sub tsmRedeem_Click(sender As Object, e As EventArgs)
        RedeemaVoucher()
    End Sub
    Private Sub tsbRedeem_Click(sender As Object, e As EventArgs)
        RedeemaVoucher()
    End Sub
    Private Sub tsbSearch_Click(sender As Object, e As EventArgs)
        ' Search opens only over the song-selection child window. Any other child is ignored.
        If Me.ActiveMdiChild Is Nothing Then Exit Sub
        Select Case Me.ActiveMdiChild.Name
            Case "SelectSong"
                JalriLin.FindSong.ShowDialog()
        End Select
    End Sub
    Private Sub UpgradeLicenceToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles UpgradeLicenceToolStripMenuItem.Click
        goLink("https://lyricsuite.example/support/manage-my-product-key")
    End Sub
    Private Sub tsmImportParts_Click(sender As Object, e As EventArgs)
        If IsChildWindowOpen() Then Exit Sub

        Dim frm As New NewPart
        frm.myparentform = Me


        ' Opens NewPart for managing parts rather than picking one: OK is hidden, and rename and
        ' delete are shown.
        With frm
            .mbChange = False
            .btnOK.Visible = False
            .tsbrename.Visible = True
            .tsbDelete.Visible = True
        End With
        frm.ShowDialog()

    End Sub
    Private Sub tsmReview_Click(sender As Object, e As EventArgs)
        submitreview.ShowDialog()
    End Sub
    Private Sub MyProductKeyToolStripMenuItem_Click(sender As Object, e As EventArgs)
        goLink("https://lyricsuite.example/support/manage-my-product-key")
    End Sub
    Private Sub mnuAppearance_Click(sender As Object, e As EventArgs)
        Dim frm As New frmDPIaware
        frm.ShowDialog()
    End Sub
    Private Sub mnuNew_Click(sender As Object, e As EventArgs)
        goLink("https://lyricsuite.example/products")
    End Sub

#End Region
End Class
