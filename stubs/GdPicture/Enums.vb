' Stand-in for GdPicture, which can't be had here: the enums 008 names. The TWAIN and WIA values
' are those of the TWAIN and WIA standards, because 008 compares TWAIN states by number; the raw
' document formats 6 and 7 that 008 passes are PNG and JPEG.
Namespace GdPicture

    ''' <summary>
    ''' Only a few of GdPicture's status codes are listed here; the library defines many more.
    ''' </summary>
    Public Enum GdPictureStatus
        OK = 0
        GenericError = 1
        InvalidParameter = 2
        FileNotFound = 10
        UnsupportedFormat = 13
        PasswordRequired = 20
    End Enum

    Public Enum DocumentFormat
        DocumentFormatBMP = 1
        DocumentFormatGIF = 2
        DocumentFormatTIFF = 3
        DocumentFormatMNG = 4
        DocumentFormatPNG = 6
        DocumentFormatJPEG = 7
    End Enum

    Public Enum TiffCompression
        TiffCompressionAUTO = 65536
    End Enum

    Public Enum PdfCompression
        PdfCompressionJPEG = 1
        PdfCompressionJBIG2 = 2
    End Enum

    Public Enum TwainPixelType
        TWPT_BW = 0
        TWPT_GRAY = 1
        TWPT_RGB = 2
    End Enum

    Public Enum TwainPaperSize
        NONE = 0
        A4 = 1
        USLetter = 3
        USLegal = 4
        USLedger = 9
        A3 = 11
    End Enum

    Public Enum TwainStatus
        TWAIN_SM_OPEN = 3
        TWAIN_SOURCE_OPEN = 4
        TWAIN_SOURCE_ENABLED = 5
        TWAIN_TRANSFER_READY = 6
    End Enum

    Public Enum WiaStatus
        WIA_OK = 0
        WIA_ERROR_PAPER_EMPTY = 3
        WIA_ERROR_OFFLINE = 5
    End Enum

    Public Enum WiaImageIntent
        WIA_INTENT_IMAGE_TYPE_COLOR = 1
        WIA_INTENT_IMAGE_TYPE_GRAYSCALE = 2
        WIA_INTENT_IMAGE_TYPE_TEXT = 4
    End Enum

    Public Enum WiaDeviceType
        ScannerDeviceType = 1
    End Enum

    Public Enum ViewerZoomMode
        ZoomModeCustom = 0
        ZoomMode100 = 1
        ZoomModeFitToViewer = 2
        ZoomModeWidthViewer = 3
        ZoomModeHeightViewer = 4
    End Enum

    Public Enum ViewerMouseMode
        MouseModeDefault = 0
        MouseModeAreaSelection = 1
        MouseModePan = 2
    End Enum

    Public Enum ViewerMouseWheelMode
        MouseWheelModeZoom = 0
        MouseWheelModeVerticalScroll = 1
    End Enum

    Public Enum ViewerDocumentAlignment
        DocumentAlignmentMiddleCenter = 4
    End Enum

    Public Enum ViewerDocumentPosition
        DocumentPositionTopLeft = 0
        DocumentPositionTopRight = 2
        DocumentPositionMiddleCenter = 4
    End Enum

    Public Enum DisplayQuality
        DisplayQualityAutomatic = 0
        DisplayQualityBicubicHQ = 1
        DisplayQualityHighQualityBicubic = 2
    End Enum

    Public Enum MouseButton
        MouseButtonLeft = 1
    End Enum

    Public Enum ForegroundMixMode
        ForegroundMixModeMASKPEN = 9
    End Enum

    Public Enum OCRContext
        OCRContextSingleBlock = 1
    End Enum

End Namespace
