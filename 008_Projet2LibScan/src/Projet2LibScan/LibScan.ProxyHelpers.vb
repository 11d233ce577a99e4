Imports GdPicture

Namespace Projet2LibScan

Partial Public Class ViewImage
    Friend Shared Function LookupString(ByVal id As Integer) As String
        ' The string is hidden in the first commit and is not decoded.
        Return String.Empty
    End Function

    ''' <summary>
    ''' With key2 Xor key1, 94 gives the transparent thumbnail and viewer background, 95 the white
    ''' background of the JPEG first pages and 96 the black foreground.
    ''' </summary>
    Friend Shared Function ColorFromCode(ByVal key1 As Integer, ByVal key2 As Integer) As Color
        Select Case key2 Xor key1
            Case 94
                Return Color.Transparent
            Case 95
                Return Color.White
            Case 96
                Return Color.Black
        End Select
        Return Color.Empty
    End Function

    ''' <summary>
    ''' The index is 1-based; past the end of the text it throws.
    ''' </summary>
    Friend Shared Function GetCharAt(ByVal text As String, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Char
        Return GetChar(text, index)
    End Function

    Friend Shared Sub SetBackgroundLayout(ByVal viewer As GdViewer, ByVal layout As ImageLayout, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.BackgroundImageLayout = layout
    End Sub
End Class

Partial Public Class ViewDoc
    ''' <summary>
    ''' Zoom mode of the viewer as its number, which 010 keeps in its settings.
    ''' </summary>
    Public Property zoomType As Integer
        Get
            Return CInt(Me.oGdViewer.ZoomMode)
        End Get
        Set(ByVal value As Integer)
            Me.oGdViewer.ZoomMode = CType(value, ViewerZoomMode)
        End Set
    End Property

    ''' <summary>
    ''' The resolver of the hidden strings and resources, which the first commit lacks; the strings
    ''' are not decoded, so there is nothing to set up.
    ''' </summary>
    Friend Shared Sub InitResolver()
    End Sub

    Friend Shared Function SelectPdfPage(ByVal pdf As GdPicturePDF, ByVal page As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return pdf.SelectPage(page)
    End Function

    Friend Shared Sub SetDocumentAlignment(ByVal viewer As GdViewer, ByVal alignment As ViewerDocumentAlignment, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.DocumentAlignment = alignment
    End Sub

    ''' <summary>
    ''' True when the password opens the document.
    ''' </summary>
    Friend Shared Function SetPdfPassword(ByVal pdf As GdPicturePDF, ByVal password As String, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return pdf.SetPassword(password) = GdPictureStatus.OK
    End Function
End Class

Partial Public Class ImgDoc
    Friend Shared Function GetImageResolution(ByVal imaging As GdPictureImaging, ByVal imageId As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Single
        Return imaging.GetHorizontalResolution(imageId)
    End Function

    Friend Shared Function IsPdfEncrypted(ByVal pdf As GdPicturePDF, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return pdf.IsEncrypted()
    End Function

    Friend Shared Sub SetDocumentPosition(ByVal viewer As GdViewer, ByVal position As ViewerDocumentPosition, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.DocumentPosition = position
    End Sub
End Class

Partial Public Class ScanViewDoc
    ' Paper names offered by initPaperFormats and kept in the settings; ScanAttente stands for no
    ' paper chosen yet and for the empty document properties.
    Friend Const ScanA4 As String = "A4"
    Friend Const ScanA3 As String = "A3"
    Friend Const ScanLetter As String = "Letter"
    Friend Const ScanLegal As String = "Legal"
    Friend Const ScanAuto As String = "Auto"
    Friend Const ScanAttente As String = ""
    ' The default-parameter value of the Canon WIA scanners, which scan on A4.
    Friend Const CI_WIA_CANON As String = "WIA_CANON"

    Friend Shared Sub BurnViewerAnnotations(ByVal viewer As GdViewer, ByVal withoutRotation As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.BurnAnnotationsToPage(withoutRotation)
    End Sub

    Friend Shared Function GetPdfPageImageName(ByVal pdf As GdPicturePDF, ByVal imageIndex As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return pdf.GetPageImageResName(imageIndex)
    End Function

    ''' <summary>
    ''' With key2 Xor key1, 114 gives the page count and 115 the image count of the selected page.
    ''' </summary>
    Friend Shared Function GetPdfPageInfo(ByVal pdf As GdPicturePDF, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Select Case key2 Xor key1
            Case 114
                Return pdf.GetPageCount()
            Case 115
                Return pdf.GetPageImageCount()
        End Select
        Return 0
    End Function

    Friend Shared Sub ResetPdfState(ByVal pdf As GdPicturePDF, ByVal key1 As Integer, ByVal key2 As Integer)
        pdf.ResetGraphicsState()
    End Sub

    ''' <summary>
    ''' With key2 Xor key1, 8 sets Enabled, 9 Visible and 10 AllowDrop.
    ''' </summary>
    Friend Shared Sub SetControlState(ByVal target As Control, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 8
                target.Enabled = value
            Case 9
                target.Visible = value
            Case 10
                target.AllowDrop = value
        End Select
    End Sub

    ''' <summary>
    ''' With key2 Xor key1, 68 sets the TWAIN resolution to value, and 69 tells whether the image
    ''' whose id is value is grey.
    ''' </summary>
    Friend Shared Function SetTwainResolutionOrIsGrayscale(ByVal imaging As GdPictureImaging, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Select Case key2 Xor key1
            Case 68
                Return imaging.TwainSetResolution(value)
            Case 69
                Return imaging.IsGrayscale(value)
        End Select
        Return False
    End Function

    ''' <summary>
    ''' With key2 Xor key1, 69 sets the compression of black-and-white images and 70 that of colour
    ''' images.
    ''' </summary>
    Friend Shared Sub SetPdfCompression(ByVal pdf As GdPicturePDF, ByVal compression As PdfCompression, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 69
                pdf.SetCompressionForBitonalImage(compression)
            Case 70
                pdf.SetCompressionForColorImage(compression)
        End Select
    End Sub

    Friend Shared Sub SetPdfJpegQuality(ByVal pdf As GdPicturePDF, ByVal quality As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        pdf.SetJpegQuality(quality)
    End Sub
End Class

Partial Public Class PdfDoc
    ''' <summary>
    ''' With key2 Xor key1, 115 changes the brightness and 114 the contrast, by value percent.
    ''' </summary>
    Friend Shared Sub AdjustImageTone(ByVal imaging As GdPictureImaging, ByVal imageId As Integer, ByVal value As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 115
                imaging.SetBrightness(imageId, value)
            Case 114
                imaging.SetContrast(imageId, value)
        End Select
    End Sub

    ''' <summary>
    ''' With key2 Xor key1, 32 turns the TWAIN feeder on or off and 33 its automatic feed.
    ''' </summary>
    Friend Shared Sub ConfigureScannerFeed(ByVal imaging As GdPictureImaging, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 32
                imaging.TwainEnableFeeder(value)
            Case 33
                imaging.TwainSetAutoFeed(value)
        End Select
    End Sub

    Friend Shared Function DrawImageToPdf(ByVal pdf As GdPicturePDF, ByVal imageName As String, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Return pdf.DrawImage(imageName, x, y, width, height)
    End Function

    Friend Shared Function GetBitmapFromImage(ByVal imaging As GdPictureImaging, ByVal imageId As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Bitmap
        Return imaging.GetBitmapFromGdPictureImage(imageId)
    End Function

    Friend Shared Sub SetPrintDocumentName(ByVal viewer As GdViewer, ByVal name As String, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.PrintSetDocumentName(name)
    End Sub
End Class

End Namespace

Namespace Imaging.Utilities
Partial Module Resources2
    Friend Function ExtractPdfPageImage(ByVal pdf As GdPicturePDF, ByVal imageNumber As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return pdf.ExtractPageImage(imageNumber)
    End Function

    ''' <summary>
    ''' With key2 Xor key1, 43 gives the page width, 44 the page height and 45 the page count.
    ''' </summary>
    Friend Function GetViewerValue(ByVal viewer As GdViewer, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Select Case key2 Xor key1
            Case 43
                Return viewer.PageWidth
            Case 44
                Return viewer.PageHeight
            Case 45
                Return viewer.PageCount
        End Select
        Return 0
    End Function

    Friend Function SaveImageToBytes(ByVal imaging As GdPictureImaging, ByVal imageId As Integer, ByRef data() As Byte, ByRef length As Integer, ByVal format As DocumentFormat, ByVal quality As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Return imaging.SaveAsByteArray(imageId, data, length, format, quality)
    End Function

    Friend Sub SetPreserveFrames(ByVal imaging As GdPictureImaging, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        imaging.PreserveFrames = value
    End Sub
End Module
End Namespace

Namespace My
Partial Friend Class MyApplication
    Friend Shared Function LoadPdfFromStream(ByVal pdf As GdPicturePDF, ByVal stream As IO.Stream, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Return pdf.LoadFromStream(stream)
    End Function

    Friend Shared Sub ApplyViewerBackground(ByVal viewer As GdViewer, ByVal image As Image, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.BackgroundImage = image
    End Sub

    Friend Shared Sub SetViewerCursor(ByVal viewer As GdViewer, ByVal cursor As Cursor, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.Cursor = cursor
    End Sub

    Friend Shared Sub ApplyDisplayQuality(ByVal viewer As GdViewer, ByVal quality As DisplayQuality, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.DisplayQuality = quality
    End Sub

    Friend Shared Sub RegisterLicenseKey(ByVal manager As LicenseManager, ByVal key As String, ByVal key1 As Integer, ByVal key2 As Integer)
        manager.RegisterKEY(key)
    End Sub
End Class

Partial Friend Class MyComputer
    Friend Shared Function AddPdfImage(ByVal pdf As GdPicturePDF, ByVal imageId As Integer, ByVal imageMask As Boolean, ByVal drawImage As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return pdf.AddImageFromGdPictureImage(imageId, imageMask, drawImage)
    End Function

    Friend Shared Function GetPageThumbnail(ByVal viewer As GdViewer, ByVal width As Integer, ByVal height As Integer, ByVal page As Integer, ByVal back As Color, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return viewer.GetPageThumbnailAsGdPictureImage(width, height, page, back)
    End Function

    Friend Shared Function GetImages(ByVal list As ImageList, ByVal key1 As Integer, ByVal key2 As Integer) As ImageList.ImageCollection
        Return list.Images
    End Function

    Friend Shared Sub ScaleImage(ByVal imaging As GdPictureImaging, ByVal imageId As Integer, ByVal percent As Single, ByVal mode As Drawing2D.InterpolationMode, ByVal key1 As Integer, ByVal key2 As Integer)
        imaging.Scale(imageId, percent, mode)
    End Sub

    Friend Shared Function GetDefaultCursor(ByVal key1 As Integer, ByVal key2 As Integer) As Cursor
        Return Cursors.Default
    End Function
End Class
End Namespace
