' Printing a rich text box page by page (RichTextBoxPrintCtrl.Print, used by MDIMain and SelectSong).
Imports System.Drawing
Imports System.Drawing.Printing

<TestFixture>
Public Class RichTextPrintTests
    ''' <summary>
    ''' Draws one page into the bitmap, with a 300x200 margin box at (50,50) inside a 400x300 page.
    ''' Print returns the character index where the next page must start.
    ''' </summary>
    Private Shared Function printPage(rtb As RichTextBoxPrintCtrl, from As Integer, bmp As Bitmap) As Integer
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Dim e As New PrintPageEventArgs(g, New Rectangle(50, 50, 300, 200), New Rectangle(0, 0, 400, 300), Nothing)
            Return rtb.Print(from, rtb.TextLength, e)
        End Using
    End Function

    <Test>
    Public Sub ShortTextPrintsWholeInItsColourInsideTheMargins()
        Dim rtb As New RichTextBoxPrintCtrl
        rtb.SelectionFont = New Font(FontFamily.GenericSansSerif, 14)
        rtb.SelectionColor = Color.Red
        rtb.SelectedText = "Am   G   C" & vbLf & "Amazing grace"
        Using bmp As New Bitmap(400, 300)
            ' The short text fits on one page, so the index returned is the whole text length.
            Assert.AreEqual(rtb.TextLength, printPage(rtb, 0, bmp))
            Dim red As Integer = 0, outside As Integer = 0
            For y As Integer = 0 To 299
                For x As Integer = 0 To 399
                    Dim p As Color = bmp.GetPixel(x, y)
                    ' Strongly red pixels show that the selection colour reached the drawing. Any
                    ' non-white pixel left of x=50, above y=50 or below y=250 lies outside the
                    ' margin box.
                    If p.R > 150 AndAlso p.G < 100 Then red += 1
                    If p.ToArgb() <> Color.White.ToArgb() AndAlso (x < 50 OrElse y < 50 OrElse y > 250) Then outside += 1
                Next
            Next
            Assert.Greater(red, 50)
            Assert.AreEqual(0, outside)
        End Using
    End Sub

    <Test>
    Public Sub LongTextGoesOnOverPagesToTheEnd()
        Dim rtb As New RichTextBoxPrintCtrl
        rtb.Font = New Font(FontFamily.GenericSansSerif, 12)
        rtb.Text = String.Join(vbLf, Enumerable.Range(1, 40).Select(Function(i) "line " & i & " of a song text that wraps"))
        Dim pages As Integer = 0, pos As Integer = 0
        Using bmp As New Bitmap(400, 300)
            ' Each page must move the start forward. The cap of 50 pages ends the loop if a page
            ' prints nothing.
            Do
                Dim nxt As Integer = printPage(rtb, pos, bmp)
                Assert.Greater(nxt, pos)
                pos = nxt
                pages += 1
            Loop While pos < rtb.TextLength AndAlso pages < 50
        End Using
        Assert.AreEqual(rtb.TextLength, pos)
        ' Forty lines at 12 pt in a box 200 pixels high need more than three pages.
        Assert.Greater(pages, 3)
    End Sub
End Class
