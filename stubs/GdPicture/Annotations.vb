' Stand-in for the annotation classes of the GdPicture14 SDK (ORPALIS): GdPicture14.Annotations.Annotation and the
' kinds the program adds, plus GdPicture14.AnnotationManager. Positions and sizes are in inches on the page; each
' annotation draws itself with System.Drawing and reads and writes itself as a small XML element.
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Xml

Namespace GdPicture14.Annotations

    Public Class Annotation

        Public Enum GdPictureAnnotationType
            AnnotationTypeRectangle = 1
            AnnotationTypeRectangleHighlighter = 2
            AnnotationTypeLine = 3
            AnnotationTypeLineArrow = 4
            AnnotationTypeConnectedLines = 5
            AnnotationTypeEllipse = 6
            AnnotationTypeEmbeddedImage = 7
            AnnotationTypeText = 8
            AnnotationTypeStickyNote = 9
            AnnotationTypeFreeHand = 10
            AnnotationTypeFreeHandHighlighter = 11
            AnnotationTypeLink = 13
        End Enum

        Friend Kind As GdPictureAnnotationType
        ''' <summary>Points of line kinds, in inches from Left, Top.</summary>
        Friend Points As New List(Of PointF)

        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Rotation As Single
        Public Property Opacity As Single = 1
        Public Property StrokeColor As Color = Color.Black
        ''' <summary>Pen width in inches; 0 draws no outline.</summary>
        Public Property BorderWidth As Single = 0.02F
        Public Property StartCap As LineCap = LineCap.Round
        Public Property EndCap As LineCap = LineCap.Round
        Public Property CanRotate As Boolean = True
        Public Property CanSelect As Boolean = True
        Public Property Tag As String = ""
        Public Property ClientTag As String = ""
        Public Property Selected As Boolean
            Get
                Return mSelected
            End Get
            Friend Set(ByVal value As Boolean)
                mSelected = value
            End Set
        End Property
        Private mSelected As Boolean

        Friend Sub New(ByVal k As GdPictureAnnotationType)
            Kind = k
        End Sub

        Public Function GetAnnotationType() As GdPictureAnnotationType
            Return Kind
        End Function

        Friend Shared Function Create(ByVal k As GdPictureAnnotationType) As Annotation
            Select Case k
                Case GdPictureAnnotationType.AnnotationTypeRectangle : Return New AnnotationRectangle
                Case GdPictureAnnotationType.AnnotationTypeRectangleHighlighter : Return New AnnotationRectangleHighlighter
                Case GdPictureAnnotationType.AnnotationTypeLineArrow : Return New AnnotationLineArrow
                Case GdPictureAnnotationType.AnnotationTypeEllipse : Return New AnnotationEllipse
                Case GdPictureAnnotationType.AnnotationTypeEmbeddedImage : Return New AnnotationEmbeddedImage
                Case GdPictureAnnotationType.AnnotationTypeText : Return New AnnotationText
                Case GdPictureAnnotationType.AnnotationTypeStickyNote : Return New AnnotationStickyNote
                Case GdPictureAnnotationType.AnnotationTypeLink : Return New AnnotationLink
                Case Else : Return New Annotation(k)
            End Select
        End Function

        ''' <summary>Line kinds are drawn from their points; the others fill their box.</summary>
        Friend ReadOnly Property IsLine As Boolean
            Get
                Return Kind = GdPictureAnnotationType.AnnotationTypeLine Or Kind = GdPictureAnnotationType.AnnotationTypeLineArrow Or
                    Kind = GdPictureAnnotationType.AnnotationTypeConnectedLines Or Kind = GdPictureAnnotationType.AnnotationTypeFreeHand Or
                    Kind = GdPictureAnnotationType.AnnotationTypeFreeHandHighlighter
            End Get
        End Property

        Friend Function Bounds() As RectangleF
            Return New RectangleF(Left, Top, Width, Height)
        End Function

        ''' <summary>Sets the box from the points while drawing (points given on the page) or from two corners.</summary>
        Friend Sub Place(ByVal a As PointF, ByVal b As PointF)
            If IsLine Then
                Dim x0 As Single = Points.Min(Function(p) p.X), y0 As Single = Points.Min(Function(p) p.Y)
                Left = x0 : Top = y0
                Width = Points.Max(Function(p) p.X) - x0 : Height = Points.Max(Function(p) p.Y) - y0
                Points = Points.Select(Function(p) New PointF(p.X - x0, p.Y - y0)).ToList()
            Else
                Left = Math.Min(a.X, b.X) : Top = Math.Min(a.Y, b.Y)
                Width = Math.Abs(a.X - b.X) : Height = Math.Abs(a.Y - b.Y)
            End If
        End Sub

        Friend Sub Resize(ByVal w As Single, ByVal h As Single)
            Dim fx As Single = If(Width > 0, w / Width, 1), fy As Single = If(Height > 0, h / Height, 1)
            Points = Points.Select(Function(p) New PointF(p.X * fx, p.Y * fy)).ToList()
            If Not IsLine Or Width > 0 Then Width = w
            If Not IsLine Or Height > 0 Then Height = h
        End Sub

        Protected Function Faded(ByVal c As Color) As Color
            Return Color.FromArgb(CInt(c.A * Math.Max(0, Math.Min(1, Opacity))), c)
        End Function

        Protected Function MakePen() As Pen
            Dim c As Color = StrokeColor
            If Kind = GdPictureAnnotationType.AnnotationTypeFreeHandHighlighter Then c = Color.FromArgb(c.A \ 2, c)
            Return New Pen(Faded(c), BorderWidth) With {.StartCap = StartCap, .EndCap = EndCap, .LineJoin = LineJoin.Round}
        End Function

        ''' <summary>Draws on g, whose units are inches from the page's top left corner.</summary>
        Friend Sub Render(ByVal g As Graphics)
            Dim st As GraphicsState = g.Save()
            g.TranslateTransform(Left + Width / 2, Top + Height / 2)
            g.RotateTransform(Rotation)
            g.TranslateTransform(-Width / 2, -Height / 2)
            g.SmoothingMode = SmoothingMode.AntiAlias
            DrawShape(g)
            g.Restore(st)
        End Sub

        Protected Overridable Sub DrawShape(ByVal g As Graphics)
            If Points.Count = 0 Then Return
            Using p As Pen = MakePen()
                If Points.Count = 1 Then
                    g.DrawLine(p, Points(0), New PointF(Points(0).X + 0.001F, Points(0).Y))
                Else
                    g.DrawLines(p, Points.ToArray())
                End If
            End Using
        End Sub

        ''' <summary>Box outline of rectangles and ellipses, filled first when FillColor is set.</summary>
        Protected Sub DrawBox(ByVal g As Graphics, ByVal fill As Color, ByVal ellipse As Boolean, ByVal radius As Single)
            Using path As New GraphicsPath
                Dim r As New RectangleF(0, 0, Width, Height)
                If ellipse Then
                    path.AddEllipse(r)
                ElseIf radius > 0 And Width > 0 And Height > 0 Then
                    Dim d As Single = Math.Min(Width, Height) * Math.Min(1, radius)
                    path.AddArc(0, 0, d, d, 180, 90) : path.AddArc(Width - d, 0, d, d, 270, 90)
                    path.AddArc(Width - d, Height - d, d, d, 0, 90) : path.AddArc(0, Height - d, d, d, 90, 90)
                    path.CloseFigure()
                Else
                    path.AddRectangle(r)
                End If
                If fill.A > 0 Then
                    Using b As New SolidBrush(Faded(fill))
                        g.FillPath(b, path)
                    End Using
                End If
                If BorderWidth > 0 And StrokeColor.A > 0 Then
                    Using p As Pen = MakePen()
                        g.DrawPath(p, path)
                    End Using
                End If
            End Using
        End Sub

        Private Shared Function Num(ByVal s As String) As Single
            Dim v As Single
            If Single.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, v) Then Return v
            Return Single.Parse(s, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>One element per public settable property, plus the points and the picture.</summary>
        Friend Function ToXml(ByVal doc As XmlDocument) As XmlElement
            Dim el As XmlElement = doc.CreateElement("Annotation")
            el.SetAttribute("Type", CInt(Kind).ToString())
            For Each pi As Reflection.PropertyInfo In [GetType]().GetProperties()
                If pi.GetSetMethod() Is Nothing Then Continue For
                Dim v As Object = pi.GetValue(Me, Nothing)
                Dim s As String
                If TypeOf v Is Color Then
                    s = CType(v, Color).ToArgb().ToString()
                ElseIf TypeOf v Is [Enum] Then
                    s = Convert.ToInt32(v).ToString()
                Else
                    s = Convert.ToString(v, CultureInfo.InvariantCulture)
                End If
                Dim e As Xml.XmlNode = el.AppendChild(doc.CreateElement(pi.Name))
                If s <> "" Then e.InnerText = s
            Next
            If Points.Count > 0 Then el.AppendChild(doc.CreateElement("Points")).InnerText = String.Join(";", Points.Select(Function(p) p.X.ToString(CultureInfo.InvariantCulture) & "," & p.Y.ToString(CultureInfo.InvariantCulture)))
            Dim img As AnnotationEmbeddedImage = TryCast(Me, AnnotationEmbeddedImage)
            If img IsNot Nothing AndAlso img.Picture IsNot Nothing Then
                Using ms As New IO.MemoryStream
                    img.Picture.Save(ms, Imaging.ImageFormat.Png)
                    el.AppendChild(doc.CreateElement("Picture")).InnerText = Convert.ToBase64String(ms.ToArray())
                End Using
            End If
            Return el
        End Function

        Friend Shared Function FromXml(ByVal el As XmlElement) As Annotation
            Dim a As Annotation = Create(CType(CInt(el.GetAttribute("Type")), GdPictureAnnotationType))
            For Each c As XmlElement In el.ChildNodes.OfType(Of XmlElement)()
                Dim t As String = c.InnerText
                Select Case c.Name
                    Case "Points"
                        If t <> "" Then a.Points = t.Split(";"c).Select(Function(p) New PointF(Num(p.Split(","c)(0)), Num(p.Split(","c)(1)))).ToList()
                    Case "Picture"
                        Using ms As New IO.MemoryStream(Convert.FromBase64String(t)), img As Image = Image.FromStream(ms)
                            CType(a, AnnotationEmbeddedImage).Picture = GdPicture14.ImageTable.Copy(img)
                        End Using
                    Case Else
                        Dim pi As Reflection.PropertyInfo = a.GetType().GetProperty(c.Name)
                        If pi Is Nothing OrElse pi.GetSetMethod() Is Nothing Then Continue For
                        If pi.PropertyType Is GetType(Color) Then
                            pi.SetValue(a, Color.FromArgb(CInt(t)), Nothing)
                        ElseIf pi.PropertyType.IsEnum Then
                            pi.SetValue(a, [Enum].ToObject(pi.PropertyType, CInt(t)), Nothing)
                        ElseIf pi.PropertyType Is GetType(Single) Then
                            pi.SetValue(a, Num(t), Nothing)
                        Else
                            pi.SetValue(a, Convert.ChangeType(t, pi.PropertyType, CultureInfo.InvariantCulture), Nothing)
                        End If
                End Select
            Next
            Return a
        End Function
    End Class

    Public Class AnnotationRectangle
        Inherits Annotation
        Public Property FillColor As Color = Color.Empty
        ''' <summary>Corner rounding, 0 (square) to 1.</summary>
        Public Property RadiusFactor As Single

        Public Sub New()
            MyBase.New(GdPictureAnnotationType.AnnotationTypeRectangle)
        End Sub

        Protected Overrides Sub DrawShape(ByVal g As Graphics)
            DrawBox(g, FillColor, False, RadiusFactor)
        End Sub
    End Class

    Public Class AnnotationRectangleHighlighter
        Inherits Annotation
        Public Property FillColor As Color = Color.Yellow

        Public Sub New()
            MyBase.New(GdPictureAnnotationType.AnnotationTypeRectangleHighlighter)
            BorderWidth = 0
        End Sub

        Protected Overrides Sub DrawShape(ByVal g As Graphics)
            DrawBox(g, Color.FromArgb(FillColor.A \ 2, FillColor), False, 0)
        End Sub
    End Class

    Public Class AnnotationEllipse
        Inherits Annotation
        Public Property FillColor As Color = Color.Empty

        Public Sub New()
            MyBase.New(GdPictureAnnotationType.AnnotationTypeEllipse)
        End Sub

        Protected Overrides Sub DrawShape(ByVal g As Graphics)
            DrawBox(g, FillColor, True, 0)
        End Sub
    End Class

    Public Class AnnotationLineArrow
        Inherits Annotation
        ''' <summary>Head size in inches.</summary>
        Public Property ArrowWidth As Single = 0.15F
        Public Property ArrowHeight As Single = 0.15F
        Public Property ArrowFilled As Boolean = True

        Public Sub New()
            MyBase.New(GdPictureAnnotationType.AnnotationTypeLineArrow)
        End Sub

        Protected Overrides Sub DrawShape(ByVal g As Graphics)
            MyBase.DrawShape(g)
            If Points.Count < 2 Then Return
            Dim a As PointF = Points(Points.Count - 2), b As PointF = Points(Points.Count - 1)
            Dim len As Double = Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2)
            If len = 0 Then Return
            Dim ux As Single = CSng((b.X - a.X) / len), uy As Single = CSng((b.Y - a.Y) / len)
            Dim bx As Single = b.X - ux * ArrowHeight, by As Single = b.Y - uy * ArrowHeight
            Dim head As PointF() = {b, New PointF(bx - uy * ArrowWidth / 2, by + ux * ArrowWidth / 2), New PointF(bx + uy * ArrowWidth / 2, by - ux * ArrowWidth / 2)}
            If ArrowFilled Then
                Using br As New SolidBrush(Faded(StrokeColor))
                    g.FillPolygon(br, head)
                End Using
            Else
                Using p As Pen = MakePen()
                    g.DrawPolygon(p, head)
                End Using
            End If
        End Sub
    End Class

    Public Class AnnotationText
        Inherits Annotation
        Public Property Text As String = ""
        Public Property ForeColor As Color = Color.Black
        Public Property FillColor As Color = Color.Empty
        Public Property FontName As String = "Arial"
        ''' <summary>Font size in points.</summary>
        Public Property FontSize As Single = 12
        Public Property FontStyle As FontStyle = FontStyle.Regular

        Public Sub New()
            Me.New(GdPictureAnnotationType.AnnotationTypeText)
        End Sub

        Protected Sub New(ByVal k As GdPictureAnnotationType)
            MyBase.New(k)
            BorderWidth = 0
        End Sub

        Protected Overrides Sub DrawShape(ByVal g As Graphics)
            DrawBox(g, FillColor, False, 0)
            If Text = "" Then Return
            ' Glyphs are laid out at 100 units an inch and scaled down: small world-unit fonts draw badly under Mono.
            Using f As New Font(FontName, 10), path As New GraphicsPath, b As New SolidBrush(Faded(ForeColor))
                path.AddString(Text, f.FontFamily, FontStyle, Math.Max(1, FontSize) / 0.72F, New RectangleF(3, 3, Math.Max(0, Width * 100 - 6), Math.Max(0, Height * 100 - 6)), StringFormat.GenericDefault)
                path.Transform(New Matrix(0.01F, 0, 0, 0.01F, 0, 0))
                g.FillPath(b, path)
            End Using
        End Sub
    End Class

    Public Class AnnotationStickyNote
        Inherits AnnotationText

        Public Sub New()
            MyBase.New(GdPictureAnnotationType.AnnotationTypeStickyNote)
            FillColor = Color.LightYellow
            StrokeColor = Color.DarkGoldenrod
            BorderWidth = 0.01F
        End Sub
    End Class

    Public Class AnnotationLink
        Inherits AnnotationText
        Public Property Link As String = ""

        Public Sub New()
            MyBase.New(GdPictureAnnotationType.AnnotationTypeLink)
            ForeColor = Color.Blue
            FontStyle = FontStyle.Underline
        End Sub
    End Class

    Public Class AnnotationEmbeddedImage
        Inherits Annotation
        Friend Picture As Bitmap

        Public Sub New()
            MyBase.New(GdPictureAnnotationType.AnnotationTypeEmbeddedImage)
        End Sub

        Protected Overrides Sub DrawShape(ByVal g As Graphics)
            If Picture Is Nothing Or Width <= 0 Or Height <= 0 Then Return
            Using attr As New Imaging.ImageAttributes
                attr.SetColorMatrix(New Imaging.ColorMatrix With {.Matrix33 = Math.Max(0, Math.Min(1, Opacity))})
                g.ScaleTransform(Width / Picture.Width, Height / Picture.Height)
                g.DrawImage(Picture, New Rectangle(0, 0, Picture.Width, Picture.Height), 0, 0, Picture.Width, Picture.Height, GraphicsUnit.Pixel, attr)
            End Using
        End Sub
    End Class

End Namespace

Namespace GdPicture14

    ''' <summary>Works on the annotations of the page a GdViewer shows; changes are live in the viewer.</summary>
    Public Class AnnotationManager
        Implements IDisposable
        Private viewer As GdViewer

        Public Function InitFromGdViewer(ByVal Viewer As GdViewer) As GdPictureStatus
            Me.viewer = Viewer
            Return If(Viewer Is Nothing, GdPictureStatus.GenericError, GdPictureStatus.OK)
        End Function

        Public Function SelectPage(ByVal Page As Integer) As GdPictureStatus
            If viewer Is Nothing OrElse Page < 1 OrElse Page > viewer.PageCount Then Return GdPictureStatus.GenericError
            If Page <> viewer.CurrentPage Then Return viewer.DisplayPage(Page)
            Return GdPictureStatus.OK
        End Function

        Public Function GetAnnotationXML(ByVal AnnotationIdx As Integer) As String
            Dim a As Annotations.Annotation = If(viewer Is Nothing, Nothing, viewer.GetAnnotationFromIdx(AnnotationIdx))
            If a Is Nothing Then Return ""
            Return a.ToXml(New Xml.XmlDocument).OuterXml
        End Function

        Public Function AddAnnotationFromXML(ByVal XML As String) As Annotations.Annotation
            If viewer Is Nothing Then Return Nothing
            Try
                Dim doc As New Xml.XmlDocument
                doc.LoadXml(XML)
                Return viewer.AddAnnot(Annotations.Annotation.FromXml(doc.DocumentElement))
            Catch
                Return Nothing
            End Try
        End Function

        Public Function AddEmbeddedImageAnnot(ByVal ImageID As Integer, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Annotations.AnnotationEmbeddedImage
            Dim bmp As Bitmap = ImageTable.Get(ImageID)
            Return If(bmp Is Nothing, Nothing, AddEmbeddedImageAnnot(bmp, Left, Top, Width, Height))
        End Function

        Public Function AddEmbeddedImageAnnot(ByVal Image As Image, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Annotations.AnnotationEmbeddedImage
            If viewer Is Nothing Or Image Is Nothing Then Return Nothing
            Dim a As New Annotations.AnnotationEmbeddedImage With {.Picture = ImageTable.Copy(Image), .Left = Left, .Top = Top, .Width = Width, .Height = Height}
            Return viewer.AddAnnot(a)
        End Function

        Public Function SaveAnnotationsToPage() As GdPictureStatus
            If viewer Is Nothing Then Return GdPictureStatus.GenericError
            Return viewer.SaveAnnotationsToPage()
        End Function

        Public Sub Close()
            viewer = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
