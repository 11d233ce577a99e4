' Stand-in for GdPicture's imaging object, which can't be had here: only the members 008 calls.
' Images are real work through System.Drawing (load, pages, rotate, resize, crop, tone, grey and
' black-and-white, blank test, save as JPEG/PNG/TIFF). The OCR engine is not rebuilt: a
' "searchable" PDF gets each page as an image, with no text layer (PdfBuild, through PDFsharp
' 6.2.4). Deskew leaves the image as it is. The scanner (TWAIN and WIA) is a device: see ScanFolder.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Namespace GdPicture

    Public Class GdPictureImaging
        Implements IDisposable

        Private ReadOnly ocrDocs As New Dictionary(Of Integer, PdfBuild)
        Private Shared lastOcrId As Integer
        Private roi As Rectangle = Rectangle.Empty
        Private ReadOnly device As New ScanFolder()

        ''' <summary>The option 008 sets before writing frames; kept, as every image here keeps its pages anyway.</summary>
        Public Property PreserveFrames As Boolean = True

        Public Sub Dispose() Implements IDisposable.Dispose
            device.Close()
        End Sub

#Region "Images"
        Public Function CreateGdPictureImageFromFile(ByVal path As String) As Integer
            Try
                Return ImageStore.Add(ImageStore.LoadPages(File.ReadAllBytes(path)))
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>Image bytes, or a PDF, whose pages come rendered at 200 dpi.</summary>
        Public Function CreateGdPictureImageFromByteArray(ByVal data() As Byte) As Integer
            Try
                If PdfPages.IsPdf(data) Then
                    Using p As New PdfPages(data)
                        Return ImageStore.Add(Enumerable.Range(1, p.Count).Select(Function(n) p.Render(n, 200)).ToList())
                    End Using
                End If
                Return ImageStore.Add(ImageStore.LoadPages(data))
            Catch ex As Exception
                Return 0
            End Try
        End Function

        Public Function CreateGdPictureImageFromBitmap(ByVal bmp As Bitmap) As Integer
            If bmp Is Nothing Then Return 0
            Return ImageStore.Add(ImageStore.Copy(bmp))
        End Function

        Public Function CreateGdPictureImageFromClipboard() As Integer
            Dim img = System.Windows.Forms.Clipboard.GetImage()
            If img Is Nothing Then Return 0
            Return ImageStore.Add(ImageStore.Copy(img))
        End Function

        Public Function CreateClonedGdPictureImage(ByVal id As Integer) As Integer
            Dim p = ImageStore.Pages(id)
            If p Is Nothing Then Return 0
            Return ImageStore.Add(p.Select(Function(b) ImageStore.Copy(b)).ToList())
        End Function

        Public Function ReleaseGdPictureImage(ByVal id As Integer) As GdPictureStatus
            Return ImageStore.Release(id)
        End Function

        ''' <summary>The image's own bitmap: callers copy it before the image is released.</summary>
        Public Function GetBitmapFromGdPictureImage(ByVal id As Integer) As Bitmap
            Return ImageStore.Get(id)
        End Function

        Public Function SaveAsStream(ByVal id As Integer, ByVal stream As Stream, ByVal format As DocumentFormat, ByVal quality As Integer) As GdPictureStatus
            Dim p = ImageStore.Pages(id)
            If p Is Nothing Then Return GdPictureStatus.InvalidParameter
            ImageStore.Encode(p, stream, format, quality)
            Return GdPictureStatus.OK
        End Function

        Public Function SaveAsByteArray(ByVal id As Integer, ByRef data() As Byte, ByRef length As Integer, ByVal format As DocumentFormat, ByVal quality As Integer) As GdPictureStatus
            Using ms As New MemoryStream
                Dim status = SaveAsStream(id, ms, format, quality)
                If status <> GdPictureStatus.OK Then Return status
                data = ms.ToArray()
                length = data.Length
            End Using
            Return GdPictureStatus.OK
        End Function

        Public Function SaveAsTIFF(ByVal id As Integer, ByVal path As String, ByVal compression As TiffCompression) As GdPictureStatus
            ' The compression argument is ignored, and encoding is left to ImageStore.Encode,
            ' whereas GdPicture applies the requested TIFF compression.
            Using fs As New FileStream(path, FileMode.Create)
                Return SaveAsStream(id, fs, DocumentFormat.DocumentFormatTIFF, 0)
            End Using
        End Function

        Public Function GifOpenMultiFrameForWrite(ByVal loop_ As Boolean) As Integer
            ' This always returns 0, so no multipage GIF is ever opened here, whereas GdPicture
            ' returns the identifier of a new multipage image.
            Return 0
        End Function
#End Region

#Region "Information"
        Public Function GetWidth(ByVal id As Integer) As Integer
            Dim b = ImageStore.Get(id)
            Return If(b Is Nothing, 0, b.Width)
        End Function

        Public Function GetHeight(ByVal id As Integer) As Integer
            Dim b = ImageStore.Get(id)
            Return If(b Is Nothing, 0, b.Height)
        End Function

        ''' <summary>1 for black and white, 8 for grey, 24 for colour, read off the pixels.</summary>
        Public Function GetBitDepth(ByVal id As Integer) As Integer
            ' The depth is inferred from pixel values, not from the stored format. A colour scan
            ' holding only grey pixels reports 8 here, where GdPicture reports the bit depth of
            ' the image's pixel format.
            Dim px = ImageStore.Pixels(ImageStore.Get(id))
            Dim depth As Integer = 1
            For i As Integer = 0 To px.Length - 1 Step 4
                If px(i) <> px(i + 1) OrElse px(i) <> px(i + 2) Then Return 24
                If px(i) <> 0 AndAlso px(i) <> 255 Then depth = 8
            Next
            Return depth
        End Function

        Public Function IsGrayscale(ByVal id As Integer) As Boolean
            Return GetBitDepth(id) <= 8
        End Function

        Public Function GetHorizontalResolution(ByVal id As Integer) As Single
            Return ImageStore.Dpi(ImageStore.Get(id).HorizontalResolution)
        End Function

        Public Function SetHorizontalResolution(ByVal id As Integer, ByVal dpi As Single) As GdPictureStatus
            Dim b = ImageStore.Get(id)
            b.SetResolution(dpi, ImageStore.Dpi(b.VerticalResolution))
            Return GdPictureStatus.OK
        End Function

        Public Function SetVerticalResolution(ByVal id As Integer, ByVal dpi As Single) As GdPictureStatus
            Dim b = ImageStore.Get(id)
            b.SetResolution(ImageStore.Dpi(b.HorizontalResolution), dpi)
            Return GdPictureStatus.OK
        End Function

        Public Function GetStat() As GdPictureStatus
            ' This always returns OK, whatever the last call returned, whereas GdPicture reports
            ' the status of the last operation.
            Return GdPictureStatus.OK
        End Function

        ''' <summary>True when at least the given percentage of the pixels is near white.</summary>
        Public Function IsBlank(ByVal id As Integer, ByVal percent As Single) As Boolean
            Dim px = ImageStore.Pixels(ImageStore.Get(id))
            Dim white As Long = 0
            For i As Integer = 0 To px.Length - 1 Step 4
                If px(i + 3) < 16 OrElse (px(i) > 230 AndAlso px(i + 1) > 230 AndAlso px(i + 2) > 230) Then white += 1
            Next
            Return white * 100.0 / (px.Length \ 4) >= percent
        End Function
#End Region

#Region "Transforms"
        Public Function RotateFlip(ByVal id As Integer, ByVal kind As RotateFlipType) As GdPictureStatus
            Dim b = ImageStore.Get(id)
            If b Is Nothing Then Return GdPictureStatus.InvalidParameter
            b.RotateFlip(kind)
            Return GdPictureStatus.OK
        End Function

        ''' <summary>Clockwise; the canvas grows to hold the turned image, on white.</summary>
        Public Function RotateAngle(ByVal id As Integer, ByVal angle As Single) As GdPictureStatus
            Dim b = ImageStore.Get(id)
            If b Is Nothing Then Return GdPictureStatus.InvalidParameter
            Select Case ((CInt(angle) Mod 360) + 360) Mod 360
                Case 0 : Return GdPictureStatus.OK
                Case 90 : Return RotateFlip(id, RotateFlipType.Rotate90FlipNone)
                Case 180 : Return RotateFlip(id, RotateFlipType.Rotate180FlipNone)
                Case 270 : Return RotateFlip(id, RotateFlipType.Rotate270FlipNone)
            End Select
            Dim rad = angle * Math.PI / 180
            Dim w = CInt(Math.Abs(b.Width * Math.Cos(rad)) + Math.Abs(b.Height * Math.Sin(rad)))
            Dim h = CInt(Math.Abs(b.Width * Math.Sin(rad)) + Math.Abs(b.Height * Math.Cos(rad)))
            Dim r As New Bitmap(w, h, PixelFormat.Format32bppArgb)
            r.SetResolution(ImageStore.Dpi(b.HorizontalResolution), ImageStore.Dpi(b.VerticalResolution))
            Using g = Graphics.FromImage(r)
                g.Clear(Color.White)
                g.TranslateTransform(w / 2.0F, h / 2.0F)
                g.RotateTransform(angle)
                g.DrawImage(b, -b.Width / 2.0F, -b.Height / 2.0F, b.Width, b.Height)
            End Using
            Return ImageStore.Set(id, r)
        End Function

        Public Function Resize(ByVal id As Integer, ByVal width As Integer, ByVal height As Integer, ByVal mode As Drawing2D.InterpolationMode) As GdPictureStatus
            Dim b = ImageStore.Get(id)
            If b Is Nothing OrElse width < 1 OrElse height < 1 Then Return GdPictureStatus.InvalidParameter
            Dim r As New Bitmap(width, height, PixelFormat.Format32bppArgb)
            r.SetResolution(ImageStore.Dpi(b.HorizontalResolution), ImageStore.Dpi(b.VerticalResolution))
            Using g = Graphics.FromImage(r)
                g.InterpolationMode = mode
                g.DrawImage(b, 0, 0, width, height)
            End Using
            Return ImageStore.Set(id, r)
        End Function

        Public Function Scale(ByVal id As Integer, ByVal percent As Single, ByVal mode As Drawing2D.InterpolationMode) As GdPictureStatus
            Return Resize(id, CInt(GetWidth(id) * percent / 100), CInt(GetHeight(id) * percent / 100), mode)
        End Function

        Public Function Crop(ByVal id As Integer, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As GdPictureStatus
            Dim b = ImageStore.Get(id)
            Dim area = Rectangle.Intersect(New Rectangle(left, top, width, height), New Rectangle(0, 0, b.Width, b.Height))
            If area.Width < 1 OrElse area.Height < 1 Then Return GdPictureStatus.InvalidParameter
            Return ImageStore.Set(id, b.Clone(area, PixelFormat.Format32bppArgb))
        End Function

        Public Sub SetROI(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
            roi = New Rectangle(left, top, width, height)
        End Sub

        Public Sub ResetROI()
            roi = Rectangle.Empty
        End Sub

        ''' <summary>Changes each colour channel in the region of interest, or the whole image.</summary>
        Private Function MapChannels(ByVal id As Integer, ByVal map As Func(Of Integer, Integer)) As GdPictureStatus
            Dim b = ImageStore.Get(id)
            If b Is Nothing Then Return GdPictureStatus.InvalidParameter
            Dim px = ImageStore.Pixels(b)
            Dim area = If(roi.IsEmpty, New Rectangle(0, 0, b.Width, b.Height), Rectangle.Intersect(roi, New Rectangle(0, 0, b.Width, b.Height)))
            For y As Integer = area.Top To area.Bottom - 1
                For x As Integer = area.Left To area.Right - 1
                    Dim i = (y * b.Width + x) * 4
                    For c As Integer = 0 To 2
                        px(i + c) = CByte(Math.Max(0, Math.Min(255, map(px(i + c)))))
                    Next
                Next
            Next
            Return ImageStore.Set(id, ImageStore.FromPixels(px, b))
        End Function

        Private Function MapGray(ByVal id As Integer, ByVal map As Func(Of Integer, Integer)) As GdPictureStatus
            Dim b = ImageStore.Get(id)
            If b Is Nothing Then Return GdPictureStatus.InvalidParameter
            Dim px = ImageStore.Pixels(b)
            For i As Integer = 0 To px.Length - 1 Step 4
                Dim v = CByte(Math.Max(0, Math.Min(255, map((px(i) * 114 + px(i + 1) * 587 + px(i + 2) * 299) \ 1000))))
                px(i) = v : px(i + 1) = v : px(i + 2) = v
            Next
            Return ImageStore.Set(id, ImageStore.FromPixels(px, b))
        End Function

        Public Function SetBrightness(ByVal id As Integer, ByVal percent As Integer) As GdPictureStatus
            Return MapChannels(id, Function(v) v + percent * 255 \ 100)
        End Function

        Public Function SetContrast(ByVal id As Integer, ByVal percent As Integer) As GdPictureStatus
            Dim f As Double = (100 + percent) / 100.0
            Return MapChannels(id, Function(v) CInt((v - 128) * f + 128))
        End Function

        Public Function FxGrayscale(ByVal id As Integer) As GdPictureStatus
            Return MapGray(id, Function(v) v)
        End Function

        Public Function ConvertTo8BppGrayScaleAdv(ByVal id As Integer) As GdPictureStatus
            ' This does the same as FxGrayscale here: the pixels turn grey, but the bitmap keeps
            ' its 32-bit format, unlike GdPicture's conversion to an 8-bit image.
            Return MapGray(id, Function(v) v)
        End Function

        Public Function ConvertTo1Bpp(ByVal id As Integer) As GdPictureStatus
            ' This only thresholds the pixels to black or white at 128, and the bitmap stays 32
            ' bits per pixel, while GdPicture changes the image to a 1-bit format.
            Return MapGray(id, Function(v) If(v < 128, 0, 255))
        End Function

        Public Function AutoDeskew(ByVal id As Integer) As GdPictureStatus
            ' No skew is detected or corrected: an image that is present is left as it is and OK
            ' is returned, while GdPicture straightens the page.
            Return If(ImageStore.Get(id) Is Nothing, GdPictureStatus.InvalidParameter, GdPictureStatus.OK)
        End Function
#End Region

#Region "OCR and PDF"
        Public Function PdfOCRStart(ByVal stream As Stream, ByVal pdfA As Boolean, ByVal title As String, ByVal author As String, ByVal subject As String, ByVal keywords As String, ByVal creator As String) As Integer
            ' The pdfA flag is ignored, so the output is a plain PDF.
            SyncLock ocrDocs
                lastOcrId += 1
                ocrDocs(lastOcrId) = New PdfBuild(stream, title, author, subject, keywords, creator)
                Return lastOcrId
            End SyncLock
        End Function

        ''' <summary>Adds the image as a page; no text is recognized, so the text returned is empty.</summary>
        Public Function PdfAddGdPictureImageToPdfOCR(ByVal pdfId As Integer, ByVal id As Integer, ByVal dictionary As String, ByVal dictionaryPath As String, ByVal paper As String) As String
            ' No recognition runs, and the dictionary, path and paper arguments are ignored, so
            ' the page carries no text layer and the result is always empty, where GdPicture
            ' returns the recognized text.
            Dim doc As PdfBuild = Nothing
            SyncLock ocrDocs
                If Not ocrDocs.TryGetValue(pdfId, doc) Then Return ""
            End SyncLock
            Dim b = ImageStore.Get(id)
            If b IsNot Nothing Then doc.AddPage(b)
            Return ""
        End Function

        Public Function PdfAddGdPictureImageToPdfOCR(ByVal pdfId As Integer, ByVal id As Integer, ByVal dictionary As String, ByVal dictionaryPath As String, ByVal paper As String, ByVal timeout As Integer) As String
            Return PdfAddGdPictureImageToPdfOCR(pdfId, id, dictionary, dictionaryPath, paper)
        End Function

        Public Function PdfOCRStop(ByVal pdfId As Integer) As GdPictureStatus
            Dim doc As PdfBuild = Nothing
            SyncLock ocrDocs
                If Not ocrDocs.TryGetValue(pdfId, doc) Then Return GdPictureStatus.InvalidParameter
                ocrDocs.Remove(pdfId)
            End SyncLock
            doc.Finish()
            Return GdPictureStatus.OK
        End Function

        Public Function SaveAsPDFOCR(ByVal id As Integer, ByVal stream As Stream, ByVal dictionary As String, ByVal dictionaryPath As String, ByVal paper As String, ByVal pdfA As Boolean, ByVal title As String, ByVal author As String, ByVal subject As String, ByVal keywords As String, ByVal creator As String) As GdPictureStatus
            ' The image is written as a single JPEG page with no OCR text, and the dictionary
            ' arguments and the pdfA flag are ignored.
            Dim b = ImageStore.Get(id)
            If b Is Nothing Then Return GdPictureStatus.InvalidParameter
            Dim doc As New PdfBuild(stream, title, author, subject, keywords, creator)
            doc.AddPage(b)
            doc.Finish()
            Return GdPictureStatus.OK
        End Function

        Public Function OCRTesseractSetOCRContext(ByVal context As OCRContext) As GdPictureStatus
            ' This and the other Tesseract calls below only return OK, since there is no OCR
            ' engine to set up.
            Return GdPictureStatus.OK
        End Function

        Public Function OCRTesseractReinit() As GdPictureStatus
            Return GdPictureStatus.OK
        End Function

        Public Function OCRTesseractSetPassCount(ByVal count As Integer) As GdPictureStatus
            Return GdPictureStatus.OK
        End Function

        Public Function OCRTesseractClear() As GdPictureStatus
            Return GdPictureStatus.OK
        End Function
#End Region

#Region "TWAIN (the folder device)"
        Public Function TwainGetSourceCount(ByVal handle As IntPtr) As Integer
            Return If(device.Present, 1, 0)
        End Function

        Public Function TwainGetSourceName(ByVal handle As IntPtr, ByVal index As Integer) As String
            Return If(device.Present AndAlso index = 1, device.Name, "")
        End Function

        Public Function TwainGetDefaultSourceName(ByVal handle As IntPtr) As String
            Return If(device.Present, device.Name, "")
        End Function

        Public Function TwainSelectSource(ByVal handle As IntPtr) As Boolean
            Return device.Present
        End Function

        Public Function TwainOpenDefaultSource(ByVal handle As IntPtr) As Boolean
            Return device.Open()
        End Function

        Public Function TwainOpenSource(ByVal handle As IntPtr, ByVal name As String) As Boolean
            Return name = device.Name AndAlso device.Open()
        End Function

        Public Function TwainCloseSource() As Boolean
            device.Close()
            Return True
        End Function

        Public Function TwainUnloadSourceManager(ByVal handle As IntPtr) As Boolean
            device.Close()
            Return True
        End Function

        Public Function TwainGetState() As TwainStatus
            If Not device.IsOpen Then Return TwainStatus.TWAIN_SM_OPEN
            Return If(device.Pending, TwainStatus.TWAIN_TRANSFER_READY, TwainStatus.TWAIN_SOURCE_OPEN)
        End Function

        Public Function TwainAcquireToGdPictureImage(ByVal handle As IntPtr) As Integer
            Return device.Acquire()
        End Function

        Public Function TwainSetHideUI(ByVal hide As Boolean) As Boolean
            device.HideUI = hide
            Return True
        End Function

        Public Function TwainGetHideUI() As Boolean
            Return device.HideUI
        End Function

        Public Function TwainShowSetupDialogSource(ByVal handle As IntPtr) As Boolean
            Return device.Present
        End Function

        Public Function TwainSetResolution(ByVal dpi As Single) As Boolean
            device.Resolution = dpi
            Return True
        End Function

        Public Function TwainGetHorizontalResolution() As Single
            Return device.Resolution
        End Function

        Public Function TwainSetPixelType(ByVal kind As TwainPixelType) As Boolean
            device.Intent = If(kind = TwainPixelType.TWPT_BW, WiaImageIntent.WIA_INTENT_IMAGE_TYPE_TEXT, If(kind = TwainPixelType.TWPT_GRAY, WiaImageIntent.WIA_INTENT_IMAGE_TYPE_GRAYSCALE, WiaImageIntent.WIA_INTENT_IMAGE_TYPE_COLOR))
            Return True
        End Function

        Public Function TwainGetPixelType() As TwainPixelType
            Return If(device.Intent = WiaImageIntent.WIA_INTENT_IMAGE_TYPE_TEXT, TwainPixelType.TWPT_BW, If(device.Intent = WiaImageIntent.WIA_INTENT_IMAGE_TYPE_GRAYSCALE, TwainPixelType.TWPT_GRAY, TwainPixelType.TWPT_RGB))
        End Function

        Public Function TwainSetBitDepth(ByVal depth As Integer) As Boolean
            ' The requested depth is ignored, and success is always reported.
            Return True
        End Function

        Public Function TwainSetPaperSize(ByVal size As TwainPaperSize) As Boolean
            device.Paper = size
            Return True
        End Function

        Public Function TwainGetPaperSize() As TwainPaperSize
            Return device.Paper
        End Function

        Public Function TwainSetImageLayout(ByVal left As Double, ByVal top As Double, ByVal right As Double, ByVal bottom As Double) As Boolean
            device.Layout = New Double() {left, top, right, bottom}
            Return True
        End Function

        Public Function TwainGetImageLayout(ByRef left As Double, ByRef top As Double, ByRef right As Double, ByRef bottom As Double) As Boolean
            Return WiaGetImageLayout(left, top, right, bottom)
        End Function

        Public Function TwainEnableFeeder(ByVal enable As Boolean) As Boolean
            ' Feeder settings are ignored and reported as applied.
            Return True
        End Function

        Public Function TwainSetAutoFeed(ByVal enable As Boolean) As Boolean
            Return True
        End Function
#End Region

#Region "WIA (the same folder device)"
        Public Function WiaGetSourceCount() As Integer
            Return TwainGetSourceCount(IntPtr.Zero)
        End Function

        Public Function WiaGetSourceName(ByVal index As Integer) As String
            Return TwainGetSourceName(IntPtr.Zero, index)
        End Function

        Public Function WiaGetSourceID(ByVal index As Integer) As String
            Return If(device.Present AndAlso index = 1, device.Folder, "")
        End Function

        Public Function WiaGetSourceType(ByVal index As Integer) As WiaDeviceType
            ' Every index reports a scanner, even one that no source has.
            Return WiaDeviceType.ScannerDeviceType
        End Function

        Public Function WiaOpenSource(ByVal sourceId As String) As Boolean
            Return device.Open()
        End Function

        Public Function WiaCloseSource() As GdPictureStatus
            device.Close()
            Return GdPictureStatus.OK
        End Function

        Public Function WiaSetup() As GdPictureStatus
            Return If(device.Present, GdPictureStatus.OK, GdPictureStatus.GenericError)
        End Function

        Public Function WiaShowSetupDialogSource() As GdPictureStatus
            Return WiaSetup()
        End Function

        Public Function WiaSetHideUI(ByVal hide As Boolean) As Boolean
            device.HideUI = hide
            Return True
        End Function

        Public Function WiaGetImageIntent() As WiaImageIntent
            Return device.Intent
        End Function

        Public Function WiaSetImageIntent(ByVal intent As WiaImageIntent) As Boolean
            device.Intent = intent
            Return True
        End Function

        Public Function WiaGetHorizontalResolution() As Integer
            Return CInt(device.Resolution)
        End Function

        Public Function WiaSetHorizontalResolution(ByVal dpi As Integer) As Boolean
            device.Resolution = dpi
            Return True
        End Function

        Public Function WiaSetVerticalResolution(ByVal dpi As Integer) As Boolean
            ' The value is dropped, because the device keeps one resolution, set through the
            ' horizontal setter.
            Return True
        End Function

        Public Function WiaGetImageLayout(ByRef left As Double, ByRef top As Double, ByRef right As Double, ByRef bottom As Double) As Boolean
            left = device.Layout(0) : top = device.Layout(1) : right = device.Layout(2) : bottom = device.Layout(3)
            Return True
        End Function

        Public Function WiaSetImageLayout(ByVal left As Double, ByVal top As Double, ByVal right As Double, ByVal bottom As Double) As Boolean
            Return TwainSetImageLayout(left, top, right, bottom)
        End Function

        Public Function WiaIsFeederLoaded() As Boolean
            Return device.Loaded
        End Function

        Public Function WiaSelectFeeder(ByVal feeder As Boolean) As Boolean
            ' The feeder choice is ignored, and the call always returns True.
            Return True
        End Function

        Public Function WiaGetCapacityHorizontalSize() As Double
            Return ScanFolder.FeederWidth
        End Function

        Public Function WiaGetHorizontalSheetFeedSize() As Double
            Return ScanFolder.FeederWidth
        End Function

        Public Function WiaAcquireToGdPictureImage() As Integer
            Return device.Acquire()
        End Function

        Public Function WiaGetLastError() As WiaStatus
            Return device.LastError
        End Function
#End Region

    End Class

    ''' <summary>A PDF made of page images, each page the size of its image at the image's resolution.</summary>
    Friend Class PdfBuild
        Private ReadOnly target As Stream
        Private ReadOnly info As String()
        Private ReadOnly pages As New List(Of Tuple(Of Byte(), Double, Double))

        Public Sub New(ByVal target As Stream, ParamArray info As String())
            Me.target = target
            Me.info = info
        End Sub

        Public Sub AddPage(ByVal bmp As Bitmap)
            Using ms As New MemoryStream
                ImageStore.Encode(New List(Of Bitmap) From {bmp}, ms, DocumentFormat.DocumentFormatJPEG, 85)
                Dim dpiX = If(bmp.HorizontalResolution > 0, bmp.HorizontalResolution, 96), dpiY = If(bmp.VerticalResolution > 0, bmp.VerticalResolution, 96)
                pages.Add(Tuple.Create(ms.ToArray(), bmp.Width * 72.0 / dpiX, bmp.Height * 72.0 / dpiY))
            End Using
        End Sub

        Public Sub Finish()
            If pages.Count = 0 Then Return
            Using doc As New PdfSharp.Pdf.PdfDocument()
                doc.Info.Title = If(info(0), "") : doc.Info.Author = If(info(1), "")
                doc.Info.Subject = If(info(2), "") : doc.Info.Keywords = If(info(3), "") : doc.Info.Creator = If(info(4), "")
                For Each p In pages
                    Dim page = doc.AddPage()
                    page.Width = PdfSharp.Drawing.XUnit.FromPoint(p.Item2)
                    page.Height = PdfSharp.Drawing.XUnit.FromPoint(p.Item3)
                    Using gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(page), ms As New MemoryStream(p.Item1), img = PdfSharp.Drawing.XImage.FromStream(ms)
                        gfx.DrawImage(img, 0, 0, p.Item2, p.Item3)
                    End Using
                Next
                doc.Save(target, False)
            End Using
        End Sub
    End Class

End Namespace
