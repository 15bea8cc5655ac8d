' Sheet-music pages through imagectl: recolouring, deskew, reduced copies and PDF pages.
Imports System.Drawing
Imports System.Windows.Forms

<TestFixture>
Public Class ImageCtlTests
    Private dir As String

    <SetUp>
    Public Sub MakeDir()
        dir = Path.Combine(Path.GetTempPath(), "imgctl_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
    End Sub

    <TearDown>
    Public Sub DropDir()
        Directory.Delete(dir, True)
    End Sub

    ' A white page with black staff-like bars, turned by angle degrees.
    Private Shared Function page(angle As Single) As Bitmap
        ' Bars are drawn around the page centre (200, 300) after the rotation. For y from -250 to
        ' 250 in steps of 40 that gives 13 bars, each 320 wide and 4 tall. At angle 0 the first
        ' bar covers rows 50 to 53 and columns 40 to 359, so pixel (200, 52) is ink and (5, 5) is
        ' paper; the tests below sample exactly those two points.
        Dim bmp As New Bitmap(400, 600)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.TranslateTransform(200, 300)
            g.RotateTransform(angle)
            For y As Integer = -250 To 250 Step 40
                g.FillRectangle(Brushes.Black, -160, y, 320, 4)
            Next
        End Using
        Return bmp
    End Function

    Private Shared Function saved(ic As imagectl, file As String) As Bitmap
        ic.savePNG(file)
        ' The image is read from a copy of the bytes rather than from the path, so the returned
        ' Bitmap leaves the file unlocked and DropDir can still delete the folder.
        Return New Bitmap(New MemoryStream(IO.File.ReadAllBytes(file)))
    End Function

    ' Sum of squared dark pixels per row: highest when the bars are level.
    Private Shared Function rowScore(b As Bitmap) As Double
        Dim s As Double = 0
        For y As Integer = 0 To b.Height - 1
            Dim n As Integer = 0
            For x As Integer = 0 To b.Width - 1
                If b.GetPixel(x, y).GetBrightness() < 0.5 Then n += 1
            Next
            ' Squaring rewards rows where the ink is concentrated. A level bar puts 320 dark
            ' pixels in each of 4 rows, giving 4 × 320² = 409600. The same ink tilted across many
            ' rows with few pixels each gives a much smaller sum.
            s += CDbl(n) * n
        Next
        Return s
    End Function

    <Test>
    Public Sub MusicColourPageShowsInTheUsersColoursAndFitsTheViewer()
        Dim file As String = Path.Combine(dir, "page.png")
        page(0).Save(file)
        Dim host As New Panel With {.Width = 1000, .Height = 600}
        ' Host and page sizes differ on purpose: the host is 1000 wide while the page is 400 ×
        ' 600.
        Dim ic As New imagectl(0, 600, host, 2)
        Assert.AreSame(host, ic.mypb.Parent)
        ic.UseMusicColour = True
        ic.displayPicImage(file, 90, Color.Yellow, Color.Navy, True)
        ' At a height of 600 the picture box keeps the page's own 400 width instead of stretching
        ' to the host's 1000.
        Assert.AreEqual(400, ic.mypb.Width)
        Using shown As Bitmap = saved(ic, Path.Combine(dir, "shown.png"))
            ' The colour passed first to displayPicImage replaces the black ink at (200, 52), and
            ' the second replaces the white paper at (5, 5).
            Assert.AreEqual(Color.Navy.ToArgb(), shown.GetPixel(5, 5).ToArgb())
            Assert.AreEqual(Color.Yellow.ToArgb(), shown.GetPixel(200, 52).ToArgb())
        End Using
    End Sub

    <Test>
    Public Sub TurningMusicColourOnKeepsADarkBackgroundWhenTheInkChanges()
        Dim file As String = Path.Combine(dir, "page.png")
        page(0).Save(file)
        Dim ic As New imagectl(0, 600, New Panel With {.Width = 400}, 1)
        ic.displayPicImage(file, 0, Color.Black, Color.White, True)
        Dim green As Color = Color.FromArgb(0, 64, 0)
        ' The background is changed after the page is already shown. The following setBlackColour
        ' call must repaint the ink white without undoing this dark green.
        ic.setTransparency(90, green, Color.White)
        ic.setBlackColour(Color.Black, Color.White)
        Using shown As Bitmap = saved(ic, Path.Combine(dir, "shown.png"))
            Assert.AreEqual(green.ToArgb(), shown.GetPixel(5, 5).ToArgb())
            Assert.AreEqual(Color.White.ToArgb(), shown.GetPixel(200, 52).ToArgb())
        End Using
    End Sub

    <Test>
    Public Sub DeskewLevelsATiltedPage()
        Dim file As String = Path.Combine(dir, "tilted.png")
        page(3).Save(file)
        Dim ic As New imagectl
        ic.displaySingleImage(file)
        ' The baseline comes from a freshly drawn page at the same 3° as the saved file, so both
        ' scores measure identical content.
        Dim before As Double = rowScore(page(3))
        ic.AutoDeskewImage()
        Using straight As Bitmap = saved(ic, Path.Combine(dir, "straight.png"))
            ' At 3° a 320-wide bar drifts about 320 × sin 3° ≈ 17 rows, which spreads its ink
            ' thinly. Levelling it should at least double the row score.
            Assert.Greater(rowScore(straight), before * 2)
        End Using
    End Sub

    <Test>
    Public Sub OnlyLargeImagesGetAReducedCopy()
        Dim big As String = Path.Combine(dir, "big.jpg")
        ' A blank 3000 × 4000 JPEG is large enough to be reduced. A reduced copy 2560 high is
        ' expected in the pics folder, and its file name is returned.
        Using b As New Bitmap(3000, 4000)
            b.Save(big, Imaging.ImageFormat.Jpeg)
        End Using
        Dim pics As String = Path.Combine(dir, "pics")
        Directory.CreateDirectory(pics)
        Dim ic As New imagectl(True)
        Assert.AreEqual("big.jpg", ic.getImagename(big, pics, "big.jpg", ".jpg"))
        Using reduced As Image = Image.FromFile(Path.Combine(pics, "big.jpg"))
            Assert.AreEqual(2560, reduced.Height)
        End Using
        Dim small As String = Path.Combine(dir, "small.png")
        page(0).Save(small)
        ' The 400 × 600 page is below the size limit, so no copy is made and an empty name comes
        ' back.
        Assert.AreEqual("", ic.getImagename(small, pics, "small.png", ".png"))
    End Sub

    <Test>
    Public Sub AMissingPdfGivesNoPageImage()
        Dim ic As New imagectl
        ' Opening a file that does not exist must give a non-OK status. Fetching a page afterwards
        ' must then return 0 rather than throw.
        Assert.AreNotEqual(GdPicture14.GdPictureStatus.OK, ic.openPDF(Path.Combine(dir, "none.pdf")))
        Assert.AreEqual(0, ic.returnImageFromPDF(150, False, 0, 1, 90, Color.White, Color.Black, True))
    End Sub

    <Test>
    Public Sub TheMagnifierShowsThePageUnderThePointerTwiceAsLargeWhileOn()
        Dim file As String = Path.Combine(dir, "page.png")
        page(0).Save(file)
        Dim host As New Panel With {.Width = 400, .Height = 600}
        Dim ic As New imagectl(0, 600, host, 1)
        ic.displayPicImage(file, 0, Color.Black, Color.White, True)
        ' OnMouseMove is protected on Control, so reflection raises it on the picture box as if
        ' the pointer stood at (200, 52), inside the first bar.
        Dim move = Sub() GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ic.mypb, {New MouseEventArgs(MouseButtons.None, 0, 200, 52, 0)})
        ic.MagnifyOn = True
        move()
        ' Single fails unless exactly one PictureBox sits among the host's controls.
        Dim lens As PictureBox = host.Controls.OfType(Of PictureBox).Single()
        Assert.IsTrue(lens.Visible)
        Using shown As New Bitmap(lens.Image)
            ' Rows 40 to 119 of the lens's middle column are counted. A 4-pixel bar shown twice as
            ' large should give 8 dark rows, with a tolerance of 1.
            Dim dark As Integer = Enumerable.Range(40, 80).Count(Function(y) shown.GetPixel(shown.Width \ 2, y).GetBrightness() < 0.5)
            Assert.AreEqual(8, dark, 1, "the 4-pixel bar under the pointer, twice as tall")
        End Using
        ic.MagnifyOn = False
        ' With MagnifyOn false, the next mouse move must hide the lens again.
        move()
        Assert.IsFalse(lens.Visible)
    End Sub
End Class
