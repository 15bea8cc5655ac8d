''' <summary>
''' Palette of rehearsal (jump) marks for the full-screen annotator (owner FullScreenNew): a number,
''' a letter or a text drawn over a frame from the Marks folders. A pick builds curBitMap and passes
''' the mark to the owner's insertmark; the next tap on the page places it. A mark placed with
''' chkPrimary becomes the page's jump mark (JumpMarkTag).
''' </summary>
Public Class InsertMark
    Public curBitMap As Bitmap
    Public JumpMarkTag As String = ""
    Private ReadOnly tip As New ToolTip
    Private curPic As Control
    Private markType As Integer = -1

    Private Sub InsertMark_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Select Case CurrentUser.MarkNo
            Case 1 : rbLetter.Checked = True
            Case 2 : rbText.Checked = True
            Case Else : rbNumber.Checked = True
        End Select
    End Sub

    Private Sub rbType_CheckedChanged(sender As Object, e As EventArgs) Handles rbNumber.CheckedChanged, rbLetter.CheckedChanged, rbText.CheckedChanged
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        markType = If(rbNumber.Checked, 0, If(rbLetter.Checked, 1, 2))
        If CurrentUser.MarkNo <> markType Then
            CurrentUser.MarkNo = markType
            CurrentUser.saveMarkType()
        End If
        If markType = 0 And Not IsNumeric(txtMark.Text) Then txtMark.Text = "1"
        If markType = 1 And (txtMark.Text.Length <> 1 Or IsNumeric(txtMark.Text)) Then txtMark.Text = "A"
        nudSize.Value = Math.Min(nudSize.Maximum, Math.Max(nudSize.Minimum, markSize()))
        loadGallery()
    End Sub

    ''' <summary>Numbers take their frames from Marks\R1 (type 20), letters from Marks\RA (type 22); a text mark has no frame.</summary>
    Private Sub loadGallery()
        deselectImage()
        For Each c As Control In flpMarks.Controls.Cast(Of Control).ToList
            c.Dispose()
        Next
        Dim gallery As New galleryHolder(flpMarks, If(markType = 1, 22, 20), "")
        If markType = 2 Then
            AddHandler gallery.addNewText(txtMark.Text, tip).Click, AddressOf mark_Click
        Else
            InsertSymbol.fillGallery(gallery, tip, AddressOf mark_Click)
        End If
    End Sub

    Private Sub txtMark_TextChanged(sender As Object, e As EventArgs) Handles txtMark.TextChanged
        If markType = 2 Then loadGallery()
    End Sub

    Private Sub mark_Click(sender As Object, e As EventArgs)
        If Trim(txtMark.Text) = "" Then Exit Sub
        deselectImage()
        curPic = CType(sender, Control)
        curPic.BackColor = Color.LightBlue
        JumpMarkTag = Trim(txtMark.Text)
        curBitMap = markBitmap(If(TypeOf curPic Is PictureBox, curPic.Tag.ToString, ""), JumpMarkTag, CurrentUser.MarkFont, markSize())
        GlobalVar.gPixelW = curBitMap.Width
        GlobalVar.gPixelH = curBitMap.Height
        CType(Owner, FullScreenNew).insertmark(JumpMarkTag)
    End Sub

    ''' <summary>Clears the pick, so a further tap on the page places nothing until the next pick.</summary>
    Public Sub deselectImage()
        If curPic IsNot Nothing AndAlso Not curPic.IsDisposed Then curPic.BackColor = Color.White
        curPic = Nothing
        curBitMap = Nothing
    End Sub

    Private Function markSize() As Integer
        Select Case markType
            Case 0 : Return CurrentUser.Mark0Size
            Case 1 : Return CurrentUser.Mark1Size
            Case Else : Return CurrentUser.Mark2Size
        End Select
    End Function

    Private Sub nudSize_ValueChanged(sender As Object, e As EventArgs) Handles nudSize.ValueChanged
        Dim sz As Integer = CInt(nudSize.Value)
        If markType < 0 Or sz = markSize() Then Exit Sub
        Select Case markType
            Case 0 : CurrentUser.Mark0Size = sz : CurrentUser.saveMark0Size()
            Case 1 : CurrentUser.Mark1Size = sz : CurrentUser.saveMark1Size()
            Case Else : CurrentUser.Mark2Size = sz : CurrentUser.saveMark2Size()
        End Select
    End Sub

    Private Sub btnFont_Click(sender As Object, e As EventArgs) Handles btnFont.Click
        Dim fam As FontFamily = pickFont(CurrentUser.MarkFont)
        If fam IsNot Nothing Then
            CurrentUser.MarkFont = fam
            CurrentUser.saveMarkFont()
        End If
    End Sub

    ''' <summary>The family chosen in a font dialog, or Nothing on Cancel.</summary>
    Friend Shared Function pickFont(ByVal fam As FontFamily) As FontFamily
        Using dlg As New FontDialog
            dlg.ShowEffects = False
            If fam IsNot Nothing Then dlg.Font = New Font(fam, 12)
            If dlg.ShowDialog() = DialogResult.OK Then Return dlg.Font.FontFamily
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' A mark picture: text in bold, centred over the frame picture bgFile (none when ""). It is
    ''' size x 4 pixels high (the default 10 gives 40) and as wide as the text needs.
    ''' </summary>
    Friend Shared Function markBitmap(ByVal bgFile As String, ByVal text As String, ByVal fam As FontFamily, ByVal size As Integer) As Bitmap
        Dim side As Integer = Math.Max(8, size * 4)
        Using fnt As New Font(If(fam, FontFamily.GenericSansSerif), side * 0.5F, FontStyle.Bold, GraphicsUnit.Pixel)
            Dim w As Integer = Math.Max(side, TextRenderer.MeasureText(text, fnt).Width + side \ 4)
            Dim bmp As New Bitmap(w, side)
            Using g As Graphics = Graphics.FromImage(bmp)
                If bgFile <> "" Then
                    Using bg As Image = Image.FromFile(bgFile)
                        g.DrawImage(bg, 0, 0, w, side)
                    End Using
                End If
                Using sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    g.DrawString(text, fnt, Brushes.Black, New RectangleF(0, 0, w, side), sf)
                End Using
            End Using
            Return bmp
        End Using
    End Function
End Class
