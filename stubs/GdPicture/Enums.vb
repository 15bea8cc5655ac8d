' Stand-in for the enumerations of the GdPicture14 imaging SDK (ORPALIS) that the program names.
' The numbers are those the program itself uses as plain integers (CType(2, ViewerZoomMode), MouseMode = 2,
' GetStat <> 0, GetAnnotationType = 7).
Namespace GdPicture14

    Public Enum GdPictureStatus
        OK = 0
        GenericError = 1
    End Enum

    Public Enum ViewerZoomMode
        ZoomMode100 = 1
        ZoomModeFitToViewer = 2
        ZoomModeWidthViewer = 3
        ZoomModeHeightViewer = 4
        ZoomModePreserveSize = 5
    End Enum

    Public Enum ViewerMouseMode
        MouseModeDefault = 0
        MouseModeAreaSelection = 1
        MouseModePan = 2
        MouseModeAnnotateAuto = 3
    End Enum

    Public Enum ViewerMouseWheelMode
        MouseWheelPage = 1
    End Enum

    Public Enum ViewerDocumentAlignment
        DocumentAlignmentCenter = 2
        DocumentAlignmentMiddleCenter = 5
    End Enum

    Public Enum ThumbnailAlignment
        ThumbnailAlignmentHorizontal = 1
    End Enum

    Public Enum TextAlignment
        TextAlignmentCenter = 1
    End Enum

    Public Enum TwainPixelType
        TWPT_GRAY = 1
        TWPT_RGB = 2
    End Enum

    Public Enum GdPictureOutputIntent
        BlackAndWhite = 1
        Grayscale = 2
        Color = 3
    End Enum

    Public Enum WiaImageIntent
        WIA_COLOR = 1
        WIA_GRAYSCALE = 2
    End Enum

End Namespace
