''' <summary>
''' Palette of page jumps for the full-screen annotator (owner FullScreenNew): a page number drawn
''' over a frame from the Marks folders. A pick builds curBitMap and passes the page to the owner's
''' insertpageLink; the next tap places it, and the placed jump carries the page in JumpMarkTag.
''' </summary>
Public Class InsertGoTo
    Public curBitMap As Bitmap
    Public JumpMarkTag As String = ""
    Private ReadOnly tip As New ToolTip
    Private curPic As PictureBox

    Private Sub InsertGoTo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        nudSize.Value = Math.Min(nudSize.Maximum, Math.Max(nudSize.Minimum, CurrentUser.GotoPageSize))
        For Each picType As Integer In {21, 23}
            InsertSymbol.fillGallery(New galleryHolder(flpPages, picType, ""), tip, AddressOf page_Click)
        Next
    End Sub

    ''' <summary>Limits the page choice to the song's pageCount pages.</summary>
    Public Sub checkPages(ByVal pageCount As Integer)
        nudPage.Maximum = Math.Max(1, pageCount)
    End Sub

    Private Sub page_Click(sender As Object, e As EventArgs)
        deselectImage()
        curPic = CType(sender, PictureBox)
        curPic.BackColor = Color.LightBlue
        JumpMarkTag = nudPage.Value.ToString
        curBitMap = InsertMark.markBitmap(curPic.Tag.ToString, JumpMarkTag, CurrentUser.GotoPageFont, CInt(nudSize.Value))
        GlobalVar.gPixelW = curBitMap.Width
        GlobalVar.gPixelH = curBitMap.Height
        CType(Owner, FullScreenNew).insertpageLink(JumpMarkTag)
    End Sub

    ''' <summary>Clears the pick, so a further tap on the page places nothing until the next pick.</summary>
    Public Sub deselectImage()
        If curPic IsNot Nothing Then curPic.BackColor = Color.White
        curPic = Nothing
        curBitMap = Nothing
    End Sub

    Private Sub nudSize_ValueChanged(sender As Object, e As EventArgs) Handles nudSize.ValueChanged
        If IsHandleCreated And CurrentUser.GotoPageSize <> CInt(nudSize.Value) Then
            CurrentUser.GotoPageSize = CInt(nudSize.Value)
            CurrentUser.savePageNoSize()
        End If
    End Sub

    Private Sub btnFont_Click(sender As Object, e As EventArgs) Handles btnFont.Click
        Dim fam As FontFamily = InsertMark.pickFont(CurrentUser.GotoPageFont)
        If fam IsNot Nothing Then
            CurrentUser.GotoPageFont = fam
            CurrentUser.savePageNoFont()
        End If
    End Sub
End Class
