' Registers the GdPicture licence, frees GdPicture viewers hosted in a container, and runs the
' chord text layout once as a warm-up. InitialiseFontChords creates a temporary rich text box,
' song and 400 by 400 viewer. It renders one sample word through TextToPictureBox and then
' disposes all three.
Imports GdPicture14

Module GdViewerEx
    Dim oGdPictureImaging As New GdPictureImaging()
    Public Sub setLicence(ByVal base As GdPicture14.GdViewer)
        Dim oLicenseManager As New LicenseManager()
        oLicenseManager.RegisterKEY("YOUR-GDPICTURE-LICENSE-KEY")
    End Sub
    Private Sub setpLicence()
        Dim oLicenseManager As New LicenseManager()
        oLicenseManager.RegisterKEY("YOUR-GDPICTURE-LICENSE-KEY")
    End Sub
    ''' <summary>
    ''' Only curCtl's direct children are searched. The first pass clears each viewer, and the
    ''' second disposes them from the last index down. Disposing a control removes it from its
    ''' parent's collection, so counting backwards keeps the remaining indices valid.
    ''' </summary>
    Public Sub clearAllViewers(ByVal curCtl As Control)
        Try
            For Each CtrlItem As Control In curCtl.Controls
                If TypeOf (CtrlItem) Is GdPicture14.GdViewer Then
                    CType(CtrlItem, GdPicture14.GdViewer).Clear()
                End If
            Next
            For i As Integer = curCtl.Controls.Count - 1 To 0 Step -1
                Dim ctrlitem As Control = curCtl.Controls(i)
                If TypeOf (ctrlitem) Is GdPicture14.GdViewer Then
                    CType(ctrlitem, GdPicture14.GdViewer).Dispose()
                End If
            Next
        Catch ex As Exception

        End Try



    End Sub


    Public Sub InitialiseFontChords()

        'This has to be called before running or updating text layouts
        Dim rtb As New RichTextBoxPrintCtrl
        Dim gdv As New GdPicture14.GdViewer
        Dim song As New Song
        Dim fnt As Font = Nothing
        setLicence(gdv)
        Try
            fnt = New Font(GlobalVar.ff, 12, GlobalVar.CurrentUser.fstyle)
            rtb.SelectionFont = fnt
            ' Typing a sample word with the configured font gives song.SongFile real RTF for
            ' getChordLines to read.
            rtb.SelectedText = "test"
            song.SongFile = rtb.SelectedRtf
            Call GlobalVar.getChordLines(rtb, song)


            gdv.Width = 400
            gdv.Height = 400
            Dim cls As New TextToPictureBox(gdv, GlobalVar.CurrentUser.userRTFColour.BackColour, GlobalVar.CurrentUser.maxFsize, rtb, GlobalVar.ff, song.ChordLines, GlobalVar.CurrentUser.fstyle)
            cls.DrawOnPicture(1, GlobalVar.CurrentUser.userRTFColour.Textcol, GlobalVar.CurrentUser.userRTFColour.ChordCol)
            ' Pending window messages from the drawing are processed before the viewer is cleared.
            Application.DoEvents()
            gdv.Clear()
            gdv.Dispose()
        Catch
        Finally
            gdv.Dispose()
            rtb.Dispose()
            If fnt IsNot Nothing Then fnt.Dispose()
        End Try
    End Sub

End Module
