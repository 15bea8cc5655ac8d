Imports GdPicture14.Annotations

''' <summary>
''' The annotation tool in use in full-screen mode: the attributes of the annotation being drawn
''' or selected (curAnnot), and which of them its properties panel shows (the has* flags).
''' Tool numbers are GdPictureAnnotationType values: 3 line, 4 arrow, 5 connected lines,
''' 8 text, 9 sticky note, 10 freehand, 13 link.
''' </summary>
Public Class PageAnnotation
    ''' <summary>
    ''' Must be set before getAttr or setLinkText is called; getAttr reads it without a check for
    ''' Nothing.
    ''' </summary>
    Public Property curAnnot As Annotation
    ''' <summary>"19" for a link, "22" for a page jump.</summary>
    Public Property aTag As String = ""
    Public Property PenWidth As Single
    Public Property StrokingColour As Color
    Public Property FillColour As Color
    ''' <summary>0 to 1.</summary>
    Public Property Opacity As Single = 1
    ''' <summary>
    ''' Built anew by getAttr from the font name, size and style of a text or sticky note
    ''' annotation.
    ''' </summary>
    Public Property myFont As Font
    Public Property LinkDesc As String = ""
    Public Property LinkText As String = ""
    ''' <summary>
    ''' ArrowFilled, ArrowHeight and ArrowWidth are read only from a line arrow, and RadiusFactr
    ''' only from a rectangle.
    ''' </summary>
    Public Property ArrowFilled As Boolean
    Public Property ArrowHeight As Single
    Public Property ArrowWidth As Single
    Public Property RadiusFactr As Single
    ''' <summary>
    ''' Copied from the annotation's CanRotate by getAttr, separately from hasRotate, which comes
    ''' from the annotation type alone.
    ''' </summary>
    Public Property rotateOn As Boolean
    ''' <summary>
    ''' The has* flags are set only by setInitAttr and say which controls of the properties panel
    ''' apply; they carry no values of their own.
    ''' </summary>
    Public Property hasWidth As Boolean
    Public Property hasSColour As Boolean
    Public Property hasFillColour As Boolean
    Public Property hasText As Boolean
    Public Property hasLink As Boolean
    Public Property hasRotate As Boolean
    Public Property hasOpacity As Boolean
    Public Property hasArrowHead As Boolean
    Public Property hasTransparency As Boolean

    ''' <summary>Sets which attributes an annotation of this type has.</summary>
    Public Sub setInitAttr(ByVal annotType As Annotation.GdPictureAnnotationType)
        ' All flags are cleared first, so a flag set for the previous type never carries over; a
        ' type with no Case below ends with every flag False.
        hasWidth = False : hasSColour = False : hasFillColour = False : hasText = False : hasLink = False
        hasRotate = False : hasOpacity = False : hasArrowHead = False : hasTransparency = False
        Select Case annotType
            Case Annotation.GdPictureAnnotationType.AnnotationTypeRectangleHighlighter
                hasFillColour = True
            Case Annotation.GdPictureAnnotationType.AnnotationTypeFreeHandHighlighter
                hasSColour = True
            Case Annotation.GdPictureAnnotationType.AnnotationTypeRectangle, Annotation.GdPictureAnnotationType.AnnotationTypeEllipse
                hasWidth = True : hasSColour = True : hasFillColour = True : hasOpacity = True : hasRotate = True : hasTransparency = True
            Case Annotation.GdPictureAnnotationType.AnnotationTypeEmbeddedImage
                hasRotate = True
            ' Bare numbers here match the enum by its underlying value; a type must not appear in
            ' two Cases, because Select Case takes only the first that matches.
            Case 3, 5, 10
                hasWidth = True : hasSColour = True : hasOpacity = True
            Case 4
                hasWidth = True : hasSColour = True : hasOpacity = True : hasArrowHead = True
            Case 8
                hasText = True : hasSColour = True : hasFillColour = True : hasRotate = True : hasTransparency = True
            Case 9
                hasText = True : hasSColour = True : hasFillColour = True
            Case 13
                hasLink = True
        End Select
    End Sub

    ''' <summary>Reads the type, flags and attributes of curAnnot.</summary>
    Public Sub getAttr()
        ' The flags are rebuilt from the annotation's type on every read, so selecting another
        ' annotation resets which controls apply.
        setInitAttr(curAnnot.GetAnnotationType())
        ' Tag may be Nothing; If swaps in "", so aTag is never Nothing.
        aTag = If(curAnnot.Tag, "").ToString
        rotateOn = curAnnot.CanRotate
        StrokingColour = curAnnot.StrokeColor
        PenWidth = curAnnot.BorderWidth
        Opacity = curAnnot.Opacity
        ' Type-specific values are read only for the matching class; the others keep what an
        ' earlier annotation left, so FillColour after a line still holds the last rectangle's or
        ' text's colour.
        If TypeOf curAnnot Is AnnotationLineArrow Then
            With CType(curAnnot, AnnotationLineArrow)
                ArrowFilled = .ArrowFilled : ArrowHeight = .ArrowHeight : ArrowWidth = .ArrowWidth
            End With
        ElseIf TypeOf curAnnot Is AnnotationRectangle Then
            With CType(curAnnot, AnnotationRectangle)
                FillColour = .FillColor : RadiusFactr = .RadiusFactor
            End With
        ElseIf TypeOf curAnnot Is AnnotationText Then
            With CType(curAnnot, AnnotationText)
                FillColour = .FillColor : myFont = New Font(.FontName, .FontSize, .FontStyle)
            End With
        ElseIf TypeOf curAnnot Is AnnotationStickyNote Then
            With CType(curAnnot, AnnotationStickyNote)
                myFont = New Font(.FontName, .FontSize, .FontStyle)
            End With
        ElseIf TypeOf curAnnot Is AnnotationLink Then
            With CType(curAnnot, AnnotationLink)
                LinkDesc = .Text : LinkText = .Link
            End With
        End If
    End Sub

    ''' <summary>Writes LinkDesc (shown text) and LinkText (address) into the link annotation.</summary>
    Public Sub setLinkText()
        ' Any other annotation type is left unchanged, so calling this while a non-link is
        ' selected does nothing.
        If TypeOf curAnnot Is AnnotationLink Then
            With CType(curAnnot, AnnotationLink)
                .Text = LinkDesc
                .Link = LinkText
            End With
        End If
    End Sub
End Class
