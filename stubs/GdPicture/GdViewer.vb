' Stand-in for GdPicture14.GdViewer, the document viewer control of the GdPicture14 SDK (ORPALIS).
' Shows a bitmap, an image file, a GdPictureImaging handle or a PDF (pages rendered by GdPicturePDF) with zoom,
' alignment, scrolling and page turning; keeps an annotation layer per page that is drawn over the page, edited with
' the mouse, saved to and loaded from the program's .xmp files (XML of this stand-in) and burnt into the page.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports GdPicture14.Annotations

Namespace GdPicture14

    Public Class GdViewer
        Inherits UserControl

        Public Event AnnotationAddedByUser(ByVal AnnotationIdx As Integer)
        Public Event AnnotationClicked(ByVal AnnotationIdx As Integer)
        Public Event AnnotationMoved(ByVal AnnotationIdx As Integer)
        Public Event AnnotationResized(ByVal AnnotationIdx As Integer)
        Public Event AnnotationRotated(ByVal AnnotationIdx As Integer)
        Public Event AnnotationSelected(ByVal AnnotationIdx As Integer)
        Public Event AnnotationStartEditingText(ByVal AnnotationIdx As Integer)
        Public Event AnnotationEndEditingText(ByVal AnnotationIdx As Integer)
        Public Event RectEditedByUser()
        Public Event DocumentClosed()

        Private Const ZoomCustom As ViewerZoomMode = 0
        ''' <summary>
        ''' This stub rasterizes a PDF page once at this fixed resolution, so zooming in only
        ''' enlarges that bitmap. The GdPicture viewer renders PDF pages for the current zoom.
        ''' </summary>
        Private Const PdfDpi As Single = 150
        Private Const HandleSize As Single = 8

        Private Enum DragKind
            None
            Create
            Move
            Resize
            Rotate
            Area
            Pan
        End Enum

        Private pages As New List(Of Bitmap)
        Private ownsPages As Boolean
        Private pdf As GdPicturePDF
        Private img As Bitmap
        Private nPages As Integer
        Private curPage As Integer
        Private stat As GdPictureStatus = GdPictureStatus.OK
        Private mZoomMode As ViewerZoomMode = ViewerZoomMode.ZoomModeFitToViewer
        Private mZoom As Double = 1
        Private mMouseMode As ViewerMouseMode = ViewerMouseMode.MouseModeDefault
        Private mAlign As ViewerDocumentAlignment = ViewerDocumentAlignment.DocumentAlignmentCenter
        Private mIgnoreRes As Boolean
        Private editorMode As Boolean
        Private ReadOnly pageAnnots As New Dictionary(Of Integer, List(Of Annotation))
        Private selIdx As Integer = -1
        Private pending As Annotation
        Private creating As Annotation
        Private drag As DragKind
        Private dragStart, dragLast As PointF
        Private changed As Boolean
        Private area As RectangleF
        Private mouseDoc As PointF
        Private editBox As TextBox
        Private editIdx As Integer = -1

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            AutoScroll = True
            BackColor = Color.White
        End Sub

#Region "Document"

        Public Function DisplayFromBitmap(ByVal Bitmap As Bitmap) As GdPictureStatus
            If Bitmap Is Nothing Then Return SetStat(GdPictureStatus.GenericError)
            Return Open(New List(Of Bitmap) From {ImageTable.Copy(Bitmap)}, True, Nothing)
        End Function

        Public Function DisplayFromGdPictureImage(ByVal ImageID As Integer) As GdPictureStatus
            Dim bmp As Bitmap = ImageTable.Get(ImageID)
            If bmp Is Nothing Then Return SetStat(GdPictureStatus.GenericError)
            Return Open(New List(Of Bitmap) From {bmp}, False, Nothing)
        End Function

        ''' <summary>An image file (every frame of a multi-page TIFF is a page) or a PDF.</summary>
        Public Function DisplayFromFile(ByVal FilePath As String) As GdPictureStatus
            Try
                If Path.GetExtension(FilePath).ToLowerInvariant() = ".pdf" Then
                    Dim p As New GdPicturePDF
                    If p.LoadFromFile(FilePath) <> GdPictureStatus.OK OrElse p.GetPageCount() = 0 Then Return SetStat(GdPictureStatus.GenericError)
                    Return Open(New List(Of Bitmap), True, p)
                End If
                Dim list As New List(Of Bitmap)
                Using ms As New MemoryStream(File.ReadAllBytes(FilePath)), src As Image = Image.FromStream(ms)
                    Dim frames As Integer = 1
                    Try
                        frames = src.GetFrameCount(Imaging.FrameDimension.Page)
                    Catch
                    End Try
                    For i As Integer = 0 To frames - 1
                        If frames > 1 Then src.SelectActiveFrame(Imaging.FrameDimension.Page, i)
                        list.Add(ImageTable.Copy(src))
                    Next
                End Using
                Return Open(list, True, Nothing)
            Catch
                Return SetStat(GdPictureStatus.GenericError)
            End Try
        End Function

        Private Function Open(ByVal list As List(Of Bitmap), ByVal owned As Boolean, ByVal doc As GdPicturePDF) As GdPictureStatus
            CloseDocument()
            pages = list
            ownsPages = owned
            pdf = doc
            nPages = If(doc Is Nothing, list.Count, doc.GetPageCount())
            ShowPage(1)
            Return SetStat(If(img Is Nothing, GdPictureStatus.GenericError, GdPictureStatus.OK))
        End Function

        Private Sub ShowPage(ByVal n As Integer)
            CommitTextEdit()
            pending = Nothing
            creating = Nothing
            Pick(-1)
            If img IsNot Nothing Then
                ImageTable.Show(img, False)
                If pdf IsNot Nothing Then img.Dispose()
            End If
            curPage = n
            img = If(pdf Is Nothing, pages(n - 1), pdf.RenderPage(n, PdfDpi))
            If img IsNot Nothing Then ImageTable.Show(img, True)
            area = RectangleF.Empty
            UpdateScroll()
        End Sub

        Public Function CloseDocument() As GdPictureStatus
            CommitTextEdit()
            Dim had As Boolean = img IsNot Nothing
            If img IsNot Nothing Then ImageTable.Show(img, False)
            If ownsPages Then pages.ForEach(Sub(b) b.Dispose())
            If pdf IsNot Nothing AndAlso img IsNot Nothing Then img.Dispose()
            pages = New List(Of Bitmap)
            pdf = Nothing
            img = Nothing
            nPages = 0
            curPage = 0
            pageAnnots.Clear()
            selIdx = -1
            pending = Nothing
            creating = Nothing
            area = RectangleF.Empty
            UpdateScroll()
            If had Then RaiseEvent DocumentClosed()
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Sub Clear()
            CloseDocument()
        End Sub

        ''' <summary>Drops a GdPictureImaging handle; the page on show is closed when it is that image.</summary>
        Public Function ReleaseGdPictureImage(ByVal ImageID As Integer) As GdPictureStatus
            Dim bmp As Bitmap = ImageTable.Get(ImageID)
            If bmp IsNot Nothing AndAlso bmp Is img Then CloseDocument()
            Return SetStat(ImageTable.Release(ImageID))
        End Function

        Public Function GetStat() As GdPictureStatus
            Return stat
        End Function

        Private Function SetStat(ByVal s As GdPictureStatus) As GdPictureStatus
            stat = s
            Return s
        End Function

        Public ReadOnly Property PageCount As Integer
            Get
                Return nPages
            End Get
        End Property

        Public ReadOnly Property CurrentPage As Integer
            Get
                Return curPage
            End Get
        End Property

        Public Function DisplayPage(ByVal Page As Integer) As GdPictureStatus
            If Page < 1 Or Page > nPages Then Return SetStat(GdPictureStatus.GenericError)
            ShowPage(Page)
            Return SetStat(If(img Is Nothing, GdPictureStatus.GenericError, GdPictureStatus.OK))
        End Function

        Public Function DisplayNextPage() As GdPictureStatus
            Return DisplayPage(curPage + 1)
        End Function

        Public Function DisplayPreviousPage() As GdPictureStatus
            Return DisplayPage(curPage - 1)
        End Function

        ''' <summary>Width and height of the page in document pixels.</summary>
        Public ReadOnly Property PageWidth As Integer
            Get
                Return If(img Is Nothing, 0, img.Width)
            End Get
        End Property

        Public ReadOnly Property PageHeight As Integer
            Get
                Return If(img Is Nothing, 0, img.Height)
            End Get
        End Property

        Public ReadOnly Property HorizontalResolution As Single
            Get
                Return If(img Is Nothing, 96, img.HorizontalResolution)
            End Get
        End Property

        Public ReadOnly Property VerticalResolution As Single
            Get
                Return If(img Is Nothing, 96, img.VerticalResolution)
            End Get
        End Property

#End Region

#Region "View"

        Public Property ZoomMode As ViewerZoomMode
            Get
                Return mZoomMode
            End Get
            Set(ByVal value As ViewerZoomMode)
                mZoomMode = value
                UpdateScroll()
            End Set
        End Property

        ''' <summary>1 is 100 %.</summary>
        Public Property Zoom As Double
            Get
                Return CurScale() / BaseScale()
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then Return
                mZoom = value
                mZoomMode = ZoomCustom
                UpdateScroll()
            End Set
        End Property

        Public Sub ZoomIN()
            Zoom = Zoom * 1.25
        End Sub

        Public Sub ZoomOUT()
            Zoom = Zoom / 1.25
        End Sub

        Public Sub SetZoom100()
            ZoomMode = ViewerZoomMode.ZoomMode100
        End Sub

        ''' <summary>When False, 100 % shows the page at its printed size on a 96 dpi screen.</summary>
        Public Property IgnoreDocumentResolution As Boolean
            Get
                Return mIgnoreRes
            End Get
            Set(ByVal value As Boolean)
                mIgnoreRes = value
                UpdateScroll()
            End Set
        End Property

        Public Property DocumentAlignment As ViewerDocumentAlignment
            Get
                Return mAlign
            End Get
            Set(ByVal value As ViewerDocumentAlignment)
                mAlign = value
                Invalidate()
            End Set
        End Property

        Public Property MouseMode As ViewerMouseMode
            Get
                Return mMouseMode
            End Get
            Set(ByVal value As ViewerMouseMode)
                mMouseMode = value
                If value <> ViewerMouseMode.MouseModeAreaSelection Then area = RectangleF.Empty
                Invalidate()
            End Set
        End Property

        Public Property MouseWheelMode As ViewerMouseWheelMode

        Public Sub Redraw()
            Refresh()
        End Sub

        Private Function BaseScale() As Double
            Return If(mIgnoreRes OrElse img Is Nothing, 1, 96 / HorizontalResolution)
        End Function

        ''' <summary>Screen pixels per document pixel.</summary>
        Private Function CurScale() As Double
            If img Is Nothing Then Return mZoom
            Dim fw As Double = ClientSize.Width / img.Width, fh As Double = ClientSize.Height / img.Height
            Select Case mZoomMode
                Case ViewerZoomMode.ZoomMode100 : Return BaseScale()
                Case ViewerZoomMode.ZoomModeFitToViewer : Return Math.Min(fw, fh)
                Case ViewerZoomMode.ZoomModeWidthViewer : Return fw
                Case ViewerZoomMode.ZoomModeHeightViewer : Return fh
                Case ViewerZoomMode.ZoomModePreserveSize : Return Math.Min(BaseScale(), Math.Min(fw, fh))
                Case Else : Return mZoom * BaseScale()
            End Select
        End Function

        Private Sub UpdateScroll()
            Dim sz As Size = Size.Empty
            If img IsNot Nothing Then
                Dim s As Double = CurScale()
                Dim w As Integer = CInt(img.Width * s), h As Integer = CInt(img.Height * s)
                If w > ClientSize.Width + 1 Or h > ClientSize.Height + 1 Then sz = New Size(w, h)
            End If
            If AutoScrollMinSize <> sz Then AutoScrollMinSize = sz
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            UpdateScroll()
        End Sub

        ''' <summary>Where the page's top left corner is drawn.</summary>
        Private Function Origin() As PointF
            Dim s As Double = CurScale()
            Dim o As New PointF(AutoScrollPosition.X, AutoScrollPosition.Y)
            Dim w As Double = img.Width * s, h As Double = img.Height * s
            If w < ClientSize.Width AndAlso (mAlign = ViewerDocumentAlignment.DocumentAlignmentCenter Or mAlign = ViewerDocumentAlignment.DocumentAlignmentMiddleCenter) Then o.X = CSng((ClientSize.Width - w) / 2)
            If h < ClientSize.Height AndAlso mAlign = ViewerDocumentAlignment.DocumentAlignmentMiddleCenter Then o.Y = CSng((ClientSize.Height - h) / 2)
            Return o
        End Function

        ''' <summary>A client point in inches on the page.</summary>
        Private Function ToInch(ByVal p As Point) As PointF
            Dim o As PointF = Origin(), s As Double = CurScale()
            mouseDoc = New PointF(CSng((p.X - o.X) / s), CSng((p.Y - o.Y) / s))
            Return New PointF(mouseDoc.X / HorizontalResolution, mouseDoc.Y / VerticalResolution)
        End Function

        ''' <summary>A box in inches as a client rectangle.</summary>
        Private Function ToClient(ByVal r As RectangleF) As Rectangle
            Dim o As PointF = Origin(), s As Double = CurScale()
            Return Rectangle.Round(New RectangleF(CSng(o.X + r.X * HorizontalResolution * s), CSng(o.Y + r.Y * VerticalResolution * s), CSng(r.Width * HorizontalResolution * s), CSng(r.Height * VerticalResolution * s)))
        End Function

        ''' <summary>Mouse position in document pixels.</summary>
        Public Function GetMouseLeftInDocument() As Single
            Return mouseDoc.X
        End Function

        Public Function GetMouseTopInDocument() As Single
            Return mouseDoc.Y
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If img Is Nothing Then Return
            Dim g As Graphics = e.Graphics
            Dim s As Double = CurScale(), o As PointF = Origin()
            g.InterpolationMode = If(s = 1, InterpolationMode.NearestNeighbor, InterpolationMode.HighQualityBicubic)
            g.PixelOffsetMode = PixelOffsetMode.Half
            Try
                g.DrawImage(img, o.X, o.Y, CSng(img.Width * s), CSng(img.Height * s))
            Catch
                Return
            End Try
            g.PixelOffsetMode = PixelOffsetMode.Default
            Dim st As Drawing2D.GraphicsState = g.Save()
            g.TranslateTransform(o.X, o.Y)
            g.ScaleTransform(CSng(s * HorizontalResolution), CSng(s * VerticalResolution))
            For Each a As Annotation In Annots()
                a.Render(g)
            Next
            If creating IsNot Nothing Then creating.Render(g)
            g.Restore(st)
            If selIdx >= 0 Then
                Dim r As Rectangle = ToClient(Annots()(selIdx).Bounds())
                Using p As New Pen(Color.DodgerBlue) With {.DashStyle = DashStyle.Dash}
                    g.DrawRectangle(p, r)
                    g.FillRectangle(Brushes.DodgerBlue, HandleRect(r, False))
                    If Annots()(selIdx).CanRotate Then g.FillEllipse(Brushes.DodgerBlue, HandleRect(r, True))
                End Using
            End If
            If IsRect() Then
                Using p As New Pen(Color.Red, 2) With {.DashStyle = DashStyle.Dash}
                    g.DrawRectangle(p, ToClient(New RectangleF(area.X / HorizontalResolution, area.Y / VerticalResolution, area.Width / HorizontalResolution, area.Height / VerticalResolution)))
                End Using
            End If
        End Sub

        ''' <summary>Resize handle at the bottom right corner, rotate handle above the top middle.</summary>
        Private Function HandleRect(ByVal r As Rectangle, ByVal rotate As Boolean) As Rectangle
            If rotate Then Return New Rectangle(CInt(r.X + r.Width / 2 - HandleSize / 2), CInt(r.Y - 3 * HandleSize), CInt(HandleSize), CInt(HandleSize))
            Return New Rectangle(CInt(r.Right - HandleSize / 2), CInt(r.Bottom - HandleSize / 2), CInt(HandleSize), CInt(HandleSize))
        End Function

#End Region

#Region "Area selection"

        Public Function IsRect() As Boolean
            Return area.Width > 0 And area.Height > 0
        End Function

        ''' <summary>The selected area in document pixels.</summary>
        Public Sub GetRectCoordinatesOnDocument(ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer)
            Left = CInt(area.X) : Top = CInt(area.Y) : Width = CInt(area.Width) : Height = CInt(area.Height)
        End Sub

        Public Sub SetRectCoordinatesOnDocument(ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer)
            area = New RectangleF(Left, Top, Width, Height)
            Invalidate()
        End Sub

#End Region

#Region "Annotations"

        Friend Function Annots() As List(Of Annotation)
            If Not pageAnnots.ContainsKey(curPage) Then pageAnnots(curPage) = New List(Of Annotation)
            Return pageAnnots(curPage)
        End Function

        Friend Function AddAnnot(Of T As Annotation)(ByVal a As T) As T
            Annots().Add(a)
            Invalidate()
            Return a
        End Function

        Public Function GetAnnotationCount() As Integer
            Return Annots().Count
        End Function

        Public Function GetAnnotationFromIdx(ByVal AnnotationIdx As Integer) As Annotation
            If AnnotationIdx < 0 Or AnnotationIdx >= Annots().Count Then SetStat(GdPictureStatus.GenericError) : Return Nothing
            SetStat(GdPictureStatus.OK)
            Return Annots()(AnnotationIdx)
        End Function

        Public Function GetSelectedAnnotationIdx() As Integer
            Return selIdx
        End Function

        Public Function DeleteAnnotation(ByVal AnnotationIdx As Integer) As GdPictureStatus
            If AnnotationIdx < 0 Or AnnotationIdx >= Annots().Count Then Return SetStat(GdPictureStatus.GenericError)
            CommitTextEdit()
            If selIdx = AnnotationIdx Then selIdx = -1 Else If selIdx > AnnotationIdx Then selIdx -= 1
            Annots().RemoveAt(AnnotationIdx)
            Invalidate()
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function GetAnnotationManager() As AnnotationManager
            Dim m As New AnnotationManager
            m.InitFromGdViewer(Me)
            Return m
        End Function

        ''' <summary>Annotations are kept live on the page; this only redraws.</summary>
        Public Function SaveAnnotationsToPage() As GdPictureStatus
            CommitTextEdit()
            Invalidate()
            Return SetStat(GdPictureStatus.OK)
        End Function

        ''' <summary>Turns mouse editing of annotations (select, move, resize, rotate, text) on or off.</summary>
        Public Sub SetAnnotationEditorMode(ByVal Enable As Boolean)
            editorMode = Enable
            If Not Enable Then CommitTextEdit() : Pick(-1)
        End Sub

        Private ReadOnly Property Editing As Boolean
            Get
                Return editorMode Or mMouseMode = ViewerMouseMode.MouseModeAnnotateAuto
            End Get
        End Property

        ''' <summary>Draws the page's annotations into the page image (the GdPictureImaging image too, when shown from a handle).</summary>
        Public Function BurnAnnotationsToPage(ByVal RemoveAnnotations As Boolean) As GdPictureStatus
            If img Is Nothing Then Return SetStat(GdPictureStatus.GenericError)
            CommitTextEdit()
            Using g As Graphics = Graphics.FromImage(img)
                g.ScaleTransform(img.HorizontalResolution, img.VerticalResolution)
                For Each a As Annotation In Annots()
                    a.Render(g)
                Next
            End Using
            If RemoveAnnotations Then Annots().Clear() : selIdx = -1
            Invalidate()
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function SaveAnnotationsToXMP(ByVal FilePath As String) As GdPictureStatus
            CommitTextEdit()
            Try
                Dim doc As New Xml.XmlDocument
                Dim root As Xml.XmlElement = doc.AppendChild(doc.CreateElement("GdViewerAnnotations"))
                For Each kv In pageAnnots.Where(Function(p) p.Value.Count > 0)
                    Dim pg As Xml.XmlElement = root.AppendChild(doc.CreateElement("Page"))
                    pg.SetAttribute("No", kv.Key.ToString())
                    kv.Value.ForEach(Sub(a) pg.AppendChild(a.ToXml(doc)))
                Next
                doc.Save(FilePath)
                Return SetStat(GdPictureStatus.OK)
            Catch
                Return SetStat(GdPictureStatus.GenericError)
            End Try
        End Function

        ''' <summary>Replaces the annotations of every page with those in the file.</summary>
        Public Function LoadAnnotationsFromXMP(ByVal FilePath As String) As GdPictureStatus
            CommitTextEdit()
            Try
                Dim doc As New Xml.XmlDocument
                doc.Load(FilePath)
                If doc.DocumentElement.Name <> "GdViewerAnnotations" Then Return SetStat(GdPictureStatus.GenericError)
                Dim loaded As New Dictionary(Of Integer, List(Of Annotation))
                For Each pg As Xml.XmlElement In doc.DocumentElement.ChildNodes.OfType(Of Xml.XmlElement)()
                    loaded(CInt(pg.GetAttribute("No"))) = pg.ChildNodes.OfType(Of Xml.XmlElement)().Select(Function(x) Annotation.FromXml(x)).ToList()
                Next
                Pick(-1)
                pageAnnots.Clear()
                For Each kv In loaded
                    pageAnnots(kv.Key) = kv.Value
                Next
                Invalidate()
                Return SetStat(GdPictureStatus.OK)
            Catch
                Return SetStat(GdPictureStatus.GenericError)
            End Try
        End Function

        Private Sub Arm(ByVal a As Annotation, ByVal stroke As Color, ByVal width As Single, ByVal opacity As Single)
            CommitTextEdit()
            a.StrokeColor = stroke
            a.BorderWidth = width
            a.Opacity = opacity
            creating = Nothing
            pending = a
        End Sub

        Public Function AddFreeHandAnnotInteractive(ByVal StrokeColor As Color, ByVal BorderWidth As Single, ByVal StartCap As LineCap, ByVal EndCap As LineCap, ByVal Opacity As Single) As GdPictureStatus
            Arm(New Annotation(Annotation.GdPictureAnnotationType.AnnotationTypeFreeHand) With {.StartCap = StartCap, .EndCap = EndCap}, StrokeColor, BorderWidth, Opacity)
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function AddFreeHandHighlighterAnnotInteractive(ByVal StrokeColor As Color, ByVal BorderWidth As Single) As GdPictureStatus
            Arm(New Annotation(Annotation.GdPictureAnnotationType.AnnotationTypeFreeHandHighlighter) With {.StartCap = LineCap.Flat, .EndCap = LineCap.Flat}, StrokeColor, BorderWidth, 1)
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function AddLineAnnotInteractive(ByVal StrokeColor As Color, ByVal BorderWidth As Single, ByVal StartCap As LineCap, ByVal EndCap As LineCap, ByVal Opacity As Single) As GdPictureStatus
            Arm(New Annotation(Annotation.GdPictureAnnotationType.AnnotationTypeLine) With {.StartCap = StartCap, .EndCap = EndCap}, StrokeColor, BorderWidth, Opacity)
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function AddConnectedLinesAnnotInteractive(ByVal StrokeColor As Color, ByVal BorderWidth As Single, ByVal Opacity As Single) As GdPictureStatus
            Arm(New Annotation(Annotation.GdPictureAnnotationType.AnnotationTypeConnectedLines), StrokeColor, BorderWidth, Opacity)
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function AddLineArrowAnnotInteractive(ByVal StrokeColor As Color, ByVal BorderWidth As Single, ByVal ArrowWidth As Single, ByVal ArrowHeight As Single, ByVal ArrowFilled As Boolean, ByVal Opacity As Single) As GdPictureStatus
            Arm(New AnnotationLineArrow With {.ArrowWidth = ArrowWidth, .ArrowHeight = ArrowHeight, .ArrowFilled = ArrowFilled}, StrokeColor, BorderWidth, Opacity)
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function AddRectangleAnnotInteractive(ByVal Fill As Boolean, ByVal Stroke As Boolean, ByVal FillColor As Color, ByVal StrokeColor As Color, ByVal BorderWidth As Single, ByVal Opacity As Single) As GdPictureStatus
            Arm(New AnnotationRectangle With {.FillColor = If(Fill, FillColor, Color.Empty)}, StrokeColor, If(Stroke, BorderWidth, 0), Opacity)
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function AddEllipseAnnotInteractive(ByVal Fill As Boolean, ByVal Stroke As Boolean, ByVal FillColor As Color, ByVal StrokeColor As Color, ByVal BorderWidth As Single, ByVal Opacity As Single) As GdPictureStatus
            Arm(New AnnotationEllipse With {.FillColor = If(Fill, FillColor, Color.Empty)}, StrokeColor, If(Stroke, BorderWidth, 0), Opacity)
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function AddRectangleHighlighterAnnotInteractive(ByVal FillColor As Color) As GdPictureStatus
            Arm(New AnnotationRectangleHighlighter With {.FillColor = FillColor}, Color.Empty, 0, 1)
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function AddTextAnnotationInteractive(ByVal Text As String, ByVal ForeColor As Color, ByVal FontName As String, ByVal FontStyle As FontStyle, ByVal FontSize As Single, ByVal Border As Boolean, ByVal BorderColor As Color, ByVal BackColor As Color, ByVal Opacity As Single, ByVal Rotation As Single) As GdPictureStatus
            Arm(New AnnotationText With {.Text = Text, .ForeColor = ForeColor, .FontName = FontName, .FontStyle = FontStyle, .FontSize = FontSize, .FillColor = BackColor, .Rotation = Rotation}, BorderColor, If(Border, 0.01F, 0), Opacity)
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function AddStickyNoteAnnotationInteractive(ByVal Text As String, ByVal ForeColor As Color, ByVal FontName As String, ByVal FontStyle As FontStyle, ByVal FontSize As Single, ByVal Opacity As Single, ByVal Rotation As Single) As GdPictureStatus
            Dim a As New AnnotationStickyNote With {.Text = Text, .ForeColor = ForeColor, .FontName = FontName, .FontStyle = FontStyle, .FontSize = FontSize, .Rotation = Rotation}
            Arm(a, a.StrokeColor, a.BorderWidth, Opacity)
            Return SetStat(GdPictureStatus.OK)
        End Function

        ''' <summary>The text takes its size from the height of the box drawn.</summary>
        Public Function AddLinkAnnotationInteractive(ByVal Text As String, ByVal Link As String, ByVal ForeColor As Color, ByVal HoverColor As Color, ByVal FontName As String, ByVal FontStyle As FontStyle, ByVal HoverFontStyle As FontStyle, ByVal Opacity As Single, ByVal Rotation As Single) As GdPictureStatus
            Arm(New AnnotationLink With {.Text = Text, .Link = Link, .ForeColor = ForeColor, .FontName = FontName, .FontStyle = FontStyle, .FontSize = 0, .Rotation = Rotation}, Color.Empty, 0, Opacity)
            Return SetStat(GdPictureStatus.OK)
        End Function

        Public Function CancelLastAnnotInteractiveAdd() As GdPictureStatus
            pending = Nothing
            If creating IsNot Nothing Then creating = Nothing : drag = DragKind.None : Invalidate()
            Return SetStat(GdPictureStatus.OK)
        End Function

        Private Sub Pick(ByVal i As Integer)
            If i = selIdx Then Return
            Dim old As Integer = selIdx
            If old >= 0 AndAlso old < Annots().Count Then Annots()(old).Selected = False
            selIdx = i
            If i >= 0 Then Annots()(i).Selected = True
            Invalidate()
            RaiseEvent AnnotationSelected(If(i >= 0, i, old))
        End Sub

        Private Function HitTest(ByVal p As PointF) As Integer
            Dim tol As Single = CSng(HandleSize / (CurScale() * HorizontalResolution))
            For i As Integer = Annots().Count - 1 To 0 Step -1
                Dim r As RectangleF = Annots()(i).Bounds()
                r.Inflate(tol + Annots()(i).BorderWidth / 2, tol + Annots()(i).BorderWidth / 2)
                If r.Contains(p) Then Return i
            Next
            Return -1
        End Function

        Private Sub Finish()
            Dim a As Annotation = creating
            creating = Nothing
            pending = Nothing
            drag = DragKind.None
            If a.IsLine Then
                a.Points = a.Points.Where(Function(p, i) i = 0 OrElse p <> a.Points(i - 1)).ToList()
                a.Place(dragStart, dragLast)
            Else
                a.Place(dragStart, dragLast)
                If a.Width < 0.05 Or a.Height < 0.05 Then a.Width = 1.5F : a.Height = 0.5F
                Dim link As AnnotationLink = TryCast(a, AnnotationLink)
                If link IsNot Nothing AndAlso link.FontSize = 0 Then link.FontSize = a.Height * 72 * 0.6F
            End If
            Annots().Add(a)
            Invalidate()
            RaiseEvent AnnotationAddedByUser(Annots().Count - 1)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            CommitTextEdit()
            If img IsNot Nothing AndAlso e.Button = MouseButtons.Left Then
                Dim p As PointF = ToInch(e.Location)
                dragLast = p
                changed = False
                If pending IsNot Nothing Then
                    If creating Is Nothing Then
                        creating = pending
                        dragStart = p
                        If creating.IsLine Then creating.Points = New List(Of PointF) From {p}
                    End If
                    If creating.IsLine Then creating.Points.Add(p)
                    drag = DragKind.Create
                ElseIf mMouseMode = ViewerMouseMode.MouseModeAreaSelection Then
                    dragStart = New PointF(mouseDoc.X, mouseDoc.Y)
                    area = RectangleF.Empty
                    drag = DragKind.Area
                Else
                    Dim hit As Integer = HitTest(p)
                    If hit >= 0 Then RaiseEvent AnnotationClicked(hit)
                    Dim r As Rectangle = If(selIdx >= 0, ToClient(Annots()(selIdx).Bounds()), Rectangle.Empty)
                    If Editing AndAlso selIdx >= 0 AndAlso HandleRect(r, False).Contains(e.Location) Then
                        drag = DragKind.Resize
                    ElseIf Editing AndAlso selIdx >= 0 AndAlso Annots()(selIdx).CanRotate AndAlso HandleRect(r, True).Contains(e.Location) Then
                        drag = DragKind.Rotate
                    ElseIf Editing AndAlso hit >= 0 AndAlso Annots()(hit).CanSelect Then
                        Pick(hit)
                        drag = DragKind.Move
                    Else
                        If Editing Then Pick(-1)
                        If mMouseMode = ViewerMouseMode.MouseModePan Then drag = DragKind.Pan : dragStart = e.Location
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If selIdx < 0 AndAlso (drag = DragKind.Move Or drag = DragKind.Resize Or drag = DragKind.Rotate) Then drag = DragKind.None
            If img IsNot Nothing Then
                Dim p As PointF = ToInch(e.Location)
                Dim dx As Single = p.X - dragLast.X, dy As Single = p.Y - dragLast.Y
                Select Case drag
                    Case DragKind.Create
                        Select Case creating.GetAnnotationType()
                            Case Annotation.GdPictureAnnotationType.AnnotationTypeFreeHand, Annotation.GdPictureAnnotationType.AnnotationTypeFreeHandHighlighter
                                If e.Button = MouseButtons.Left Then creating.Points.Add(p)
                            Case Else
                                If creating.IsLine Then creating.Points(creating.Points.Count - 1) = p Else creating.Place(dragStart, p)
                        End Select
                    Case DragKind.Move
                        Dim a As Annotation = Annots()(selIdx)
                        a.Left += dx : a.Top += dy
                        changed = True
                    Case DragKind.Resize
                        Dim a As Annotation = Annots()(selIdx)
                        a.Resize(Math.Max(0.05F, a.Width + dx), Math.Max(0.05F, a.Height + dy))
                        changed = True
                    Case DragKind.Rotate
                        Dim a As Annotation = Annots()(selIdx)
                        a.Rotation = CSng(Math.Atan2(p.Y - (a.Top + a.Height / 2), p.X - (a.Left + a.Width / 2)) * 180 / Math.PI + 90)
                        changed = True
                    Case DragKind.Area
                        Dim r As RectangleF = RectangleF.FromLTRB(Math.Min(dragStart.X, mouseDoc.X), Math.Min(dragStart.Y, mouseDoc.Y), Math.Max(dragStart.X, mouseDoc.X), Math.Max(dragStart.Y, mouseDoc.Y))
                        area = RectangleF.Intersect(r, New RectangleF(0, 0, img.Width, img.Height))
                    Case DragKind.Pan
                        AutoScrollPosition = New Point(CInt(-AutoScrollPosition.X - (e.X - dragStart.X)), CInt(-AutoScrollPosition.Y - (e.Y - dragStart.Y)))
                        dragStart = e.Location
                End Select
                dragLast = p
                If drag <> DragKind.None Then Invalidate()
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            Dim d As DragKind = drag
            If d <> DragKind.Create OrElse creating.GetAnnotationType() <> Annotation.GdPictureAnnotationType.AnnotationTypeConnectedLines Then drag = DragKind.None
            Select Case d
                Case DragKind.Create
                    If creating.GetAnnotationType() <> Annotation.GdPictureAnnotationType.AnnotationTypeConnectedLines Then Finish()
                Case DragKind.Move
                    If changed Then RaiseEvent AnnotationMoved(selIdx)
                Case DragKind.Resize
                    If changed Then RaiseEvent AnnotationResized(selIdx)
                Case DragKind.Rotate
                    If changed Then RaiseEvent AnnotationRotated(selIdx)
                Case DragKind.Area
                    Invalidate()
                    If IsRect() Then RaiseEvent RectEditedByUser()
            End Select
            MyBase.OnMouseUp(e)
        End Sub

        ''' <summary>Ends a connected line, or opens the text of the selected text, sticky note or link for typing.</summary>
        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            If creating IsNot Nothing AndAlso creating.GetAnnotationType() = Annotation.GdPictureAnnotationType.AnnotationTypeConnectedLines Then
                Finish()
            ElseIf Editing AndAlso selIdx >= 0 AndAlso TypeOf Annots()(selIdx) Is AnnotationText Then
                drag = DragKind.None
                editIdx = selIdx
                Dim a As AnnotationText = Annots()(selIdx)
                editBox = New TextBox With {.Multiline = True, .Bounds = ToClient(a.Bounds()), .Text = a.Text, .ForeColor = a.ForeColor,
                    .Font = New Font(a.FontName, Math.Max(6, CSng(Math.Max(1, a.FontSize) / 72 * HorizontalResolution * CurScale())), a.FontStyle, GraphicsUnit.Pixel)}
                AddHandler editBox.LostFocus, Sub() CommitTextEdit()
                Controls.Add(editBox)
                editBox.Focus()
                RaiseEvent AnnotationStartEditingText(editIdx)
            End If
            MyBase.OnDoubleClick(e)
        End Sub

        Private Sub CommitTextEdit()
            If editBox Is Nothing Then Return
            Dim tb As TextBox = editBox
            editBox = Nothing
            If editIdx < Annots().Count AndAlso TypeOf Annots()(editIdx) Is AnnotationText Then CType(Annots()(editIdx), AnnotationText).Text = tb.Text
            Controls.Remove(tb)
            tb.Dispose()
            Invalidate()
            RaiseEvent AnnotationEndEditingText(editIdx)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            ' This stub handles only the page-turning wheel mode. Any other mode, including zoom,
            ' falls through to plain scrolling of the control, whereas the GdPicture viewer zooms
            ' in its zoom wheel mode.
            If MouseWheelMode = ViewerMouseWheelMode.MouseWheelPage AndAlso nPages > 1 Then
                If e.Delta < 0 Then DisplayNextPage() Else DisplayPreviousPage()
            Else
                MyBase.OnMouseWheel(e)
            End If
        End Sub

#End Region

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then CloseDocument()
            MyBase.Dispose(disposing)
        End Sub

        ' Mono remakes a panel's window when its BorderStyle changes and leaves the old windows of its
        ' children on screen; the viewer drops its own window first, so no stale page stays beside it.
        Private holder As Control

        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            If holder IsNot Nothing Then RemoveHandler holder.HandleDestroyed, AddressOf HolderHandleDestroyed
            holder = Parent
            If holder IsNot Nothing Then AddHandler holder.HandleDestroyed, AddressOf HolderHandleDestroyed
            MyBase.OnParentChanged(e)
        End Sub

        Private Sub HolderHandleDestroyed(ByVal sender As Object, ByVal e As EventArgs)
            If holder.RecreatingHandle AndAlso IsHandleCreated Then DestroyHandle()
        End Sub

    End Class

End Namespace
