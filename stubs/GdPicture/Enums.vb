' Stand-in for the GdPicture imaging SDK: the enumerations the code names or converts to.
Public Enum GdPictureStatus
    ''' <summary>
    ''' Only three statuses exist here, while the SDK's GdPictureStatus has many more error codes;
    ''' every enum in this file likewise names just a few members.
    ''' </summary>
    OK = 0
    GenericError = 1
    InvalidParameter = 2
End Enum

Public Enum DocumentFormat
    DocumentFormatJPEG = 4
    DocumentFormatPNG = 6
    DocumentFormatTIFF = 7
End Enum

Public Enum TiffCompression
    TiffCompressionAUTO = 65536
End Enum

Public Enum PdfCompression
    PdfCompressionJPEG = 3
    PdfCompressionJBIG2 = 4
End Enum

Public Enum DisplayQuality
    DisplayQualityBicubicHQ = 4
    DisplayQualityHighQualityBicubic = 5
End Enum

Public Enum ForegroundMixMode
    ForegroundMixModeMASKPEN = 9
End Enum

Public Enum MouseButton
    MouseButtonLeft = 1
End Enum

Public Enum OCRContext
    OCRContextSingleColumn = 1
End Enum

Public Enum TwainPaperSize
    A4 = 1
    A3 = 2
    USLetter = 3
    USLegal = 4
    USLedger = 5
End Enum

Public Enum TwainPixelType
    TWPT_BW = 0
    TWPT_GRAY = 1
    TWPT_RGB = 2
End Enum

' TWAIN session states: 4 = a source is open, 6 = a page is ready to transfer.
Public Enum TwainStatus
    TWAIN_SOURCE_OPEN = 4
    TWAIN_TRANSFER_READY = 6
End Enum

Public Enum WiaImageIntent
    ColorIntent = 1
    GrayscaleIntent = 2
    TextIntent = 4
End Enum

Public Enum WiaStatus
    OK = 0
    NoMorePages = 1
End Enum

Public Enum ViewerDocumentAlignment
    DocumentAlignmentMiddleCenter = 4
End Enum

Public Enum ViewerDocumentPosition
    DocumentPositionMiddleCenter = 0
    DocumentPositionTopRight = 2
End Enum

Public Enum ViewerMouseMode
    MouseModeAreaSelection = 1
    MouseModePan = 2
End Enum

Public Enum ViewerMouseWheelMode
    MouseWheelModeNone = 0
    MouseWheelModeZoom = 1
End Enum

Public Enum ViewerZoomMode
    ZoomModeBestFit = 2
    ZoomModeWidthViewer = 3
    ZoomModeCustom = 4
End Enum
