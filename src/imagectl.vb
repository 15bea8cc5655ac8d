Imports GdPicture14
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
''' <summary>
''' One GdViewer (mypb) with the image and PDF work done on what it shows. Callers put mypb, not
''' this class, on their forms. ctl_CurrentImage is released here only when this class made it;
''' images handed in by displayfromExternalImage stay the caller's, and edits work on a copy.
''' </summary>
Public Class imagectl
    Public mypb As GdViewer
    Public oGdPicturePDF As GdPicturePDF
    Public ctl_CurrentImage As Integer = 0
    Public AnnotateMe As Boolean
    Public AnnoteEditing As Boolean
    Public AnnotLoaded As Boolean
    Public MagnifyOn As Boolean
    Public UseMusicColour As Boolean
    Public AnnotPath As String = ""
    Public ImagePath As String = ""
    Public ImgIndex As Integer
    Public songPageNo As Integer
    Public dispType As Integer
    Public intExtraWidth As Integer
    Private oImaging As New GdPictureImaging
    Private ownImage As Boolean
    Private imgToPage As Integer = 1
    Private pHRes As Single = 96, pVRes As Single = 96
    Private pWidth, pHeight As Integer
    Private pagePath As String = ""
    Private pageThreshold As Integer, pageBack As Color = Color.White, pageText As Color = Color.Black
    Private lens As PictureBox

    Public ReadOnly Property hRes As Single
        Get
            Return pHRes
        End Get
    End Property
    Public ReadOnly Property vRes As Single
        Get
            Return pVRes
        End Get
    End Property
    Public ReadOnly Property imgWidth As Integer
        Get
            Return pWidth
        End Get
    End Property
    Public ReadOnly Property imgHeight As Integer
        Get
            Return pHeight
        End Get
    End Property

    Public Sub New()
        mypb = New GdViewer
        AddHandler mypb.MouseMove, AddressOf magnify
        AddHandler mypb.MouseLeave, Sub() If lens IsNot Nothing Then lens.Visible = False
    End Sub

    ''' <summary>
    ''' While MagnifyOn, a lens beside the pointer, on the viewer's parent, shows the viewer's
    ''' picture around the pointer at twice its size; leaving the viewer hides it.
    ''' </summary>
    Private Sub magnify(sender As Object, e As MouseEventArgs)
        If Not MagnifyOn OrElse ctl_CurrentImage = 0 OrElse mypb.Parent Is Nothing Then
            If lens IsNot Nothing Then lens.Visible = False
            Exit Sub
        End If
        If lens Is Nothing Then lens = New PictureBox With {.Size = New Size(240, 160), .BorderStyle = BorderStyle.FixedSingle}
        Dim zoomed As New Bitmap(lens.Width, lens.Height)
        Using shot As New Bitmap(mypb.Width, mypb.Height), g As Graphics = Graphics.FromImage(zoomed)
            mypb.DrawToBitmap(shot, New Rectangle(0, 0, shot.Width, shot.Height))
            g.Clear(mypb.BackColor)
            g.DrawImage(shot, New Rectangle(0, 0, zoomed.Width, zoomed.Height), New Rectangle(e.X - zoomed.Width \ 4, e.Y - zoomed.Height \ 4, zoomed.Width \ 2, zoomed.Height \ 2), GraphicsUnit.Pixel)
        End Using
        If lens.Image IsNot Nothing Then lens.Image.Dispose()
        lens.Image = zoomed
        lens.Parent = mypb.Parent
        Dim p As Point = mypb.Parent.PointToClient(mypb.PointToScreen(e.Location))
        lens.Location = New Point(If(p.X + 20 + lens.Width > mypb.Parent.Width, p.X - 20 - lens.Width, p.X + 20), p.Y + 20)
        lens.Visible = True
        lens.BringToFront()
    End Sub
    ''' <summary>Image and file work only, with no viewer.</summary>
    Public Sub New(noViewer As Boolean)
        If Not noViewer Then mypb = New GdViewer
    End Sub
    ''' <summary>A viewer one imgToPage-th of the screen wide; the caller sets its Parent.</summary>
    Public Sub New(top As Integer, height As Integer, imgToPage As Integer)
        Me.New()
        Me.imgToPage = Math.Max(1, imgToPage)
        mypb.Top = top
        mypb.Height = height
        mypb.Width = areaWidth() \ Me.imgToPage
    End Sub
    ''' <summary>A viewer one imgToPage-th of parent wide, added to parent.</summary>
    Public Sub New(top As Integer, height As Integer, parent As Control, imgToPage As Integer)
        Me.New(top, height, imgToPage)
        parent.Controls.Add(mypb)
        mypb.Width = parent.Width \ Me.imgToPage
    End Sub

    Private Function areaWidth() As Integer
        If mypb.Parent IsNot Nothing Then Return mypb.Parent.Width
        Return Screen.PrimaryScreen.Bounds.Width
    End Function

    ''' <summary>Width of a chord-sheet viewer: its share of the parent less intExtraWidth.</summary>
    Public Sub setWidthbyChords()
        mypb.Width = Math.Max(1, (areaWidth() - intExtraWidth) \ imgToPage)
    End Sub

    ''' <summary>
    ''' With viewerFit the viewer is as wide as the image shown at the viewer's height, but no wider
    ''' than its share of the parent; otherwise it takes its share.
    ''' </summary>
    Public Sub setWidthbyImage(viewerFit As Boolean)
        Dim share As Integer = Math.Max(1, (areaWidth() - intExtraWidth) \ imgToPage)
        If viewerFit AndAlso pHeight > 0 Then
            mypb.Width = Math.Max(1, Math.Min(share, CInt(pWidth * mypb.Height / pHeight)))
        Else
            mypb.Width = share
        End If
    End Sub

    Public Sub clearImage()
        If mypb IsNot Nothing Then mypb.CloseDocument()
        If ownImage AndAlso ctl_CurrentImage <> 0 Then oImaging.ReleaseGdPictureImage(ctl_CurrentImage)
        ctl_CurrentImage = 0
        ownImage = False
    End Sub

    Public Sub displayfromExternalImage(imageID As Integer)
        pagePath = ""
        ctl_CurrentImage = imageID
        ownImage = False
        pWidth = oImaging.GetWidth(imageID)
        pHeight = oImaging.GetHeight(imageID)
        If mypb IsNot Nothing Then mypb.DisplayFromGdPictureImage(imageID)
    End Sub

    ''' <summary>Shows bmp (then disposed) as this class's own image in place of the current one.</summary>
    Private Sub showBitmap(bmp As Bitmap)
        pagePath = ""
        Dim id As Integer = oImaging.CreateGdPictureImageFromBitmap(bmp)
        If ownImage AndAlso ctl_CurrentImage <> 0 Then oImaging.ReleaseGdPictureImage(ctl_CurrentImage)
        ctl_CurrentImage = id
        ownImage = True
        pWidth = bmp.Width
        pHeight = bmp.Height
        pHRes = bmp.HorizontalResolution
        pVRes = bmp.VerticalResolution
        bmp.Dispose()
        If mypb IsNot Nothing Then mypb.DisplayFromGdPictureImage(id)
    End Sub

    ''' <summary>The current image as an own copy that may be changed in place.</summary>
    Private Function editImage() As Integer
        pagePath = ""
        If Not ownImage AndAlso ctl_CurrentImage <> 0 Then
            ctl_CurrentImage = oImaging.CreateClonedGdPictureImage(ctl_CurrentImage)
            ownImage = True
        End If
        Return ctl_CurrentImage
    End Function

    Private Sub redisplay()
        If mypb IsNot Nothing AndAlso ctl_CurrentImage <> 0 Then mypb.DisplayFromGdPictureImage(ctl_CurrentImage)
        pWidth = oImaging.GetWidth(ctl_CurrentImage)
        pHeight = oImaging.GetHeight(ctl_CurrentImage)
    End Sub

    Private Shared Function copyRes(bmp As Bitmap, src As Image) As Bitmap
        If src.HorizontalResolution > 0 AndAlso src.VerticalResolution > 0 Then bmp.SetResolution(src.HorizontalResolution, src.VerticalResolution)
        Return bmp
    End Function

    ''' <summary>Reads a file without keeping it locked.</summary>
    Private Shared Function loadBitmap(path As String) As Bitmap
        Using img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(path)))
            Return copyRes(New Bitmap(img), img)
        End Using
    End Function

    Private Function getBitmap(id As Integer) As Bitmap
        Dim tmp As String = IO.Path.GetTempFileName()
        Try
            oImaging.SaveAsPNG(id, tmp)
            Return loadBitmap(tmp)
        Finally
            IO.File.Delete(tmp)
        End Try
    End Function

    ''' <summary>A 32-bit copy of src with fn applied to every ARGB pixel.</summary>
    Private Shared Function mapPixels(src As Image, fn As Func(Of Integer, Integer)) As Bitmap
        Dim bmp As Bitmap = copyRes(New Bitmap(src.Width, src.Height, PixelFormat.Format32bppArgb), src)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.DrawImage(src, 0, 0, src.Width, src.Height)
        End Using
        Dim bd As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        Dim px((bd.Stride \ 4) * bmp.Height - 1) As Integer
        Marshal.Copy(bd.Scan0, px, 0, px.Length)
        For i As Integer = 0 To px.Length - 1
            px(i) = fn(px(i))
        Next
        Marshal.Copy(px, 0, bd.Scan0, px.Length)
        bmp.UnlockBits(bd)
        Return bmp
    End Function

    Private Shared Function lum(p As Integer) As Integer
        If ((p >> 24) And 255) = 0 Then Return 255
        Return (((p >> 16) And 255) * 299 + ((p >> 8) And 255) * 587 + (p And 255) * 114) \ 1000
    End Function

    ''' <summary>
    ''' Pixels at least threshold percent light become backCol; darker ones shade from textCol
    ''' (black) towards backCol. Threshold 0 only shades.
    ''' </summary>
    Private Shared Function recolour(src As Image, threshold As Integer, backCol As Color, textCol As Color) As Bitmap
        Dim limit As Integer = If(threshold > 0, threshold * 255 \ 100, 256)
        Return mapPixels(src, Function(p)
                                  Dim l As Integer = lum(p)
                                  If l >= limit Then Return backCol.ToArgb()
                                  Dim f As Double = l / limit
                                  Return Color.FromArgb(CInt(textCol.R + (CInt(backCol.R) - textCol.R) * f),
                                                        CInt(textCol.G + (CInt(backCol.G) - textCol.G) * f),
                                                        CInt(textCol.B + (CInt(backCol.B) - textCol.B) * f)).ToArgb()
                              End Function)
    End Function

    Private Sub mapCurrent(fn As Func(Of Integer, Integer))
        If ctl_CurrentImage = 0 Then Exit Sub
        Using bmp As Bitmap = getBitmap(ctl_CurrentImage)
            showBitmap(mapPixels(bmp, fn))
        End Using
    End Sub

    ''' <summary>Loads a page file, recoloured when UseMusicColour, and fits it to the viewer.</summary>
    Public Sub displayPicImage(path As String, colThreshold As Integer, textCol As Color, backCol As Color, viewerFit As Boolean)
        pageThreshold = colThreshold : pageBack = backCol : pageText = textCol
        If UseMusicColour Then
            showPage(path)
        Else
            displaySingleImage(path)
        End If
        mypb.ZoomMode = ViewerZoomMode.ZoomModeFitToViewer
        setWidthbyImage(viewerFit)
    End Sub

    ''' <summary>Shows the page file recoloured in the page colours, so colours never stack.</summary>
    Private Sub showPage(path As String)
        Using bmp As Bitmap = loadBitmap(path)
            showBitmap(recolour(bmp, pageThreshold, pageBack, pageText))
        End Using
        pagePath = path
    End Sub

    Public Sub displaySingleImage(path As String)
        showBitmap(loadBitmap(path))
        pagePath = path
    End Sub

    ''' <summary>Loads an icon file scaled to fit size by size pixels.</summary>
    Public Sub resizeLinkIcon(size As Integer, path As String)
        Using img As Bitmap = loadBitmap(path)
            Dim f As Double = Math.Min(size / img.Width, size / img.Height)
            Dim bmp As New Bitmap(Math.Max(1, CInt(img.Width * f)), Math.Max(1, CInt(img.Height * f)))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(img, 0, 0, bmp.Width, bmp.Height)
            End Using
            showBitmap(bmp)
        End Using
    End Sub

    ''' <summary>New page colours: the loaded page file is drawn again in them.</summary>
    Public Sub setTransparency(threshold As Integer, backCol As Color, textCol As Color)
        If ctl_CurrentImage = 0 Then Exit Sub
        pageThreshold = threshold : pageBack = backCol : pageText = textCol
        If pagePath <> "" Then
            showPage(pagePath)
        Else
            Using bmp As Bitmap = getBitmap(ctl_CurrentImage)
                showBitmap(recolour(bmp, threshold, backCol, textCol))
            End Using
        End If
    End Sub

    ''' <summary>New ink colour: the page file is drawn again, else fromCol is swapped.</summary>
    Public Sub setBlackColour(fromCol As Color, toCol As Color)
        If ctl_CurrentImage = 0 Then Exit Sub
        pageText = toCol
        If pagePath <> "" Then
            showPage(pagePath)
        Else
            oImaging.SwapColor(editImage(), fromCol, toCol, 70)
            redisplay()
        End If
    End Sub

    ''' <summary>Crops the current image to the area selected on the viewer.</summary>
    Public Sub imgCrop()
        If ctl_CurrentImage = 0 OrElse Not mypb.IsRect() Then Exit Sub
        Dim l, t, w, h As Integer
        mypb.GetRectCoordinatesOnDocument(l, t, w, h)
        oImaging.Crop(editImage(), l, t, w, h)
        redisplay()
    End Sub

    Public Sub imgRotate(angle As Integer)
        If ctl_CurrentImage = 0 Then Exit Sub
        Using bmp As Bitmap = getBitmap(ctl_CurrentImage)
            Select Case ((angle Mod 360) + 360) Mod 360
                Case 90 : bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case 180 : bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case 270 : bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
                Case Else : Exit Sub
            End Select
            showBitmap(New Bitmap(bmp))
        End Using
    End Sub

    ''' <summary>
    ''' Finds the skew of the text lines between -5 and 5 degrees, as the angle whose dark-pixel
    ''' row profile is sharpest, and turns the image back by it.
    ''' </summary>
    Public Sub AutoDeskewImage()
        If ctl_CurrentImage = 0 Then Exit Sub
        Using bmp As Bitmap = getBitmap(ctl_CurrentImage)
            Dim sc As Double = Math.Min(1.0, 600 / bmp.Width)
            Dim xs As New List(Of Integer), ys As New List(Of Integer)
            Using small As New Bitmap(bmp, Math.Max(1, CInt(bmp.Width * sc)), Math.Max(1, CInt(bmp.Height * sc)))
                For y As Integer = 0 To small.Height - 1
                    For x As Integer = 0 To small.Width - 1
                        If lum(small.GetPixel(x, y).ToArgb()) < 128 Then xs.Add(x) : ys.Add(y)
                    Next
                Next
            End Using
            If xs.Count = 0 Then Exit Sub
            Dim best As Double = 0, bestScore As Double = -1
            For a As Double = -5 To 5 Step 0.25
                Dim r As Double = a * Math.PI / 180
                Dim rows As New Dictionary(Of Integer, Integer)
                For i As Integer = 0 To xs.Count - 1
                    Dim k As Integer = CInt(ys(i) * Math.Cos(r) - xs(i) * Math.Sin(r))
                    rows(k) = If(rows.ContainsKey(k), rows(k), 0) + 1
                Next
                Dim score As Double = rows.Values.Sum(Function(n) CDbl(n) * n)
                If score > bestScore Then bestScore = score : best = a
            Next
            If best = 0 Then Exit Sub
            Dim outBmp As Bitmap = copyRes(New Bitmap(bmp.Width, bmp.Height), bmp)
            Using g As Graphics = Graphics.FromImage(outBmp)
                g.Clear(Color.White)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.TranslateTransform(bmp.Width / 2.0F, bmp.Height / 2.0F)
                g.RotateTransform(CSng(-best))
                g.DrawImage(bmp, -bmp.Width / 2.0F, -bmp.Height / 2.0F, bmp.Width, bmp.Height)
            End Using
            showBitmap(outBmp)
        End Using
    End Sub

    ''' <summary>Despeckle, grey, negative and black-and-white, then brightness and contrast.</summary>
    Public Sub ApplyImageFilters(despeckle As Boolean, grey As Boolean, negative As Boolean, blackWhite As Boolean, brightness As Integer, contrast As Integer)
        If ctl_CurrentImage = 0 Then Exit Sub
        If despeckle Then oImaging.FxBitonalDespeckle(editImage())
        If grey Then oImaging.ConvertTo8BppGrayScaleAdv(editImage())
        If negative Then mapCurrent(Function(p) p Xor &HFFFFFF)
        If blackWhite Then mapCurrent(Function(p) If(lum(p) < 128, Color.Black.ToArgb(), Color.White.ToArgb()))
        If brightness <> 0 Then oImaging.SetBrightness(editImage(), brightness)
        If contrast <> 0 Then oImaging.SetContrast(editImage(), contrast)
        redisplay()
    End Sub

    Public Sub savePNG(path As String)
        If ctl_CurrentImage <> 0 Then oImaging.SaveAsPNG(ctl_CurrentImage, path)
    End Sub

    ''' <summary>Saves only the area selected on the viewer, or the whole image without one.</summary>
    Public Sub saveImageFromSelection(path As String)
        If ctl_CurrentImage = 0 Then Exit Sub
        If Not mypb.IsRect() Then
            savePNG(path)
            Exit Sub
        End If
        Dim l, t, w, h As Integer
        mypb.GetRectCoordinatesOnDocument(l, t, w, h)
        Dim id As Integer = oImaging.CreateClonedGdPictureImage(ctl_CurrentImage)
        oImaging.Crop(id, l, t, w, h)
        oImaging.SaveAsPNG(id, path)
        oImaging.ReleaseGdPictureImage(id)
    End Sub

    ''' <summary>
    ''' Saves img to destPath in its own format, its longer side cut to 2560 pixels; False when
    ''' it is no larger than that.
    ''' </summary>
    Private Shared Function reduceImage(img As Image, destPath As String) As Boolean
        Dim f As Double = 2560 / Math.Max(img.Width, img.Height)
        If f >= 1 Then Return False
        Using bmp As New Bitmap(img, CInt(img.Width * f), CInt(img.Height * f))
            Dim fmt As ImageFormat = img.RawFormat
            If fmt.Equals(ImageFormat.MemoryBmp) Then fmt = ImageFormat.Png
            Using fs As New IO.FileStream(destPath, IO.FileMode.Create)
                bmp.Save(fs, fmt)
            End Using
        End Using
        Return True
    End Function

    ''' <summary>Writes a reduced copy of src to destPath; False leaves the writing to the caller.</summary>
    Public Function resizeImgFile(src As IO.Stream, destPath As String) As Boolean
        Try
            src.Position = 0
            Using img As Image = Image.FromStream(src)
                Return reduceImage(img, destPath)
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves a reduced copy of srcPath as baseName in picFolder and returns baseName, or "" when
    ''' the file should be copied unchanged.
    ''' </summary>
    Public Function getImagename(srcPath As String, picFolder As String, baseName As String, ext As String) As String
        Try
            Using img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(srcPath)))
                If reduceImage(img, picFolder & "\" & baseName) Then Return baseName
            End Using
        Catch
        End Try
        Return ""
    End Function

    Public Function openPDF(path As String) As GdPictureStatus
        closePDF()
        oGdPicturePDF = New GdPicturePDF
        Return oGdPicturePDF.LoadFromFile(path, False)
    End Function

    Public Sub closePDF()
        If oGdPicturePDF IsNot Nothing Then oGdPicturePDF.CloseDocument()
    End Sub

    Public Function ImagefromPDF(dpi As Integer, grey As Boolean, soften As Integer) As Integer
        Return ImagefromPDFPage(dpi, grey, soften, oGdPicturePDF.GetCurrentPage())
    End Function

    ''' <summary>
    ''' Renders a page at dpi. A grey render turns pixels within soften levels of white to white.
    ''' Returns the image handle, or 0.
    ''' </summary>
    Public Function ImagefromPDFPage(dpi As Integer, grey As Boolean, soften As Integer, page As Integer) As Integer
        oGdPicturePDF.SelectPage(page)
        If oGdPicturePDF.GetStat() <> GdPictureStatus.OK Then Return 0
        Dim id As Integer = oGdPicturePDF.RenderPageToGdPictureImage(dpi, True)
        If id = 0 OrElse Not grey Then Return id
        oImaging.ConvertTo8BppGrayScaleAdv(id)
        If soften <= 0 Then Return id
        Using bmp As Bitmap = getBitmap(id)
            oImaging.ReleaseGdPictureImage(id)
            Using soft As Bitmap = mapPixels(bmp, Function(p) If(lum(p) >= 255 - soften, Color.White.ToArgb(), p))
                Return oImaging.CreateGdPictureImageFromBitmap(soft)
            End Using
        End Using
    End Function

    ''' <summary>As ImagefromPDFPage, recoloured when musicColour; 0 on failure.</summary>
    Public Function returnImageFromPDF(dpi As Integer, grey As Boolean, soften As Integer, page As Integer, colThreshold As Integer, backCol As Color, textCol As Color, musicColour As Boolean) As Integer
        Try
            Dim id As Integer = ImagefromPDFPage(dpi, grey, soften, page)
            If id = 0 OrElse Not musicColour Then Return id
            Using bmp As Bitmap = getBitmap(id)
                oImaging.ReleaseGdPictureImage(id)
                Using col As Bitmap = recolour(bmp, colThreshold, backCol, textCol)
                    Return oImaging.CreateGdPictureImageFromBitmap(col)
                End Using
            End Using
        Catch
            Return 0
        End Try
    End Function
End Class
