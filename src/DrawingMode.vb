''' <summary>Values of FullScreenNew.m_drawingMode that open a picture gallery.</summary>
Public Enum DrawingMode
    AnnotationsGallery = 16
    Marks = 17
End Enum
