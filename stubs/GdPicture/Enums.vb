' Stand-in for GdPicture, which can't be had here: the enums 008 names. The TWAIN and WIA values
' are those of the TWAIN and WIA standards, because 008 compares TWAIN states by number; the raw
' document formats 6 and 7 that 008 passes are PNG and JPEG.
Namespace GdPicture

    Public Enum GdPictureStatus
        OK = 0
        GenericError = 1
        InvalidParameter = 2
        NotImplemented = 6
        FileNotFound = 10
        UnsupportedFormat = 13
        PasswordRequired = 20
    End Enum

    Public Enum DocumentFormat
        DocumentFormatUNKNOWN = 0
        DocumentFormatBMP = 1
        DocumentFormatGIF = 2
        DocumentFormatTIFF = 3
        DocumentFormatMNG = 4
        DocumentFormatPDF = 5
        DocumentFormatPNG = 6
        DocumentFormatJPEG = 7
    End Enum

    Public Enum TiffCompression
        TiffCompressionNONE = 1
        TiffCompressionCCITT4 = 4
        TiffCompressionAUTO = 65536
    End Enum

    Public Enum PdfCompression
        PdfCompressionNone = 0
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
        TWAIN_PRESESSION = 1
        TWAIN_SM_LOADED = 2
        TWAIN_SM_OPEN = 3
        TWAIN_SOURCE_OPEN = 4
        TWAIN_SOURCE_ENABLED = 5
        TWAIN_TRANSFER_READY = 6
        TWAIN_TRANSFERRING = 7
    End Enum

    Public Enum WiaStatus
        WIA_OK = 0
        WIA_ERROR_GENERAL = 1
        WIA_ERROR_PAPER_EMPTY = 3
        WIA_ERROR_OFFLINE = 5
    End Enum

    Public Enum WiaImageIntent
        WIA_INTENT_NONE = 0
        WIA_INTENT_IMAGE_TYPE_COLOR = 1
        WIA_INTENT_IMAGE_TYPE_GRAYSCALE = 2
        WIA_INTENT_IMAGE_TYPE_TEXT = 4
    End Enum

    Public Enum WiaDeviceType
        UnspecifiedDeviceType = 0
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
        DocumentAlignmentTopLeft = 0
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
        MouseButtonRight = 2
    End Enum

    Public Enum ForegroundMixMode
        ForegroundMixModeMASKPEN = 9
    End Enum

    Public Enum OCRContext
        OCRContextDocument = 0
        OCRContextSingleBlock = 1
    End Enum

End Namespace
