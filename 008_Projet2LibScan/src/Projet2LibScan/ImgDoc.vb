' Renders PDFs and images into thumbnails, JPEG or TIFF byte arrays and resized or rotated
' bitmaps, extracts PDF page text, rotates PDF pages and builds an OCR'd PDF, all through the
' GdPicture library. One GdViewer is shared across calls: each thumbnail method loads a document
' into it, takes page 1 and closes it again. The imaging field is created at the start of most
' methods and set back to Nothing at the end, so calls on one instance must not overlap. In
' getPdfaFromPdf each rendered page is handed to a BackgroundWorker through instance fields, and
' the UI thread polls workerCompleted while pumping messages. The stopProcess flag, set by the
' stop button's Click handler, lets that loop and the UI overload of rotatePdf abandon their work.
Imports GdPicture
Imports System.IO
Imports System.Text
Imports Imaging.Utilities

Namespace Projet2LibScan
Public Class ImgDoc
    ''' <summary>
    ''' Shared by every thumbnail method and released only by dispose; display settings written to
    ''' it in getBytesJpeg and getBytesJpeg2 persist into later calls.
    ''' </summary>
    Dim viewer As New GdViewer
    ''' <summary>
    ''' Holds the stop button last passed to rotatePdf or getPdfaFromPdf; WithEvents routes its
    ''' Click to OnStop.
    ''' </summary>
    Private WithEvents btnLocal As Button
    ''' <summary>
    ''' Reset to False at the start of each cancellable operation and set by OnStop; it is checked
    ''' between pages and inside the OCR wait loop.
    ''' </summary>
    Dim stopProcess As Boolean
    Dim myLicenseManager As New LicenseManager()
    ''' <summary>
    ''' worker_DoWork reads this on the worker thread, so getPdfaFromPdf must keep it alive until
    ''' workerCompleted is set.
    ''' </summary>
    Dim imaging As GdPictureImaging
    Dim worker As ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Written by the background thread and polled by the UI thread in getPdfaFromPdf.
    ''' </summary>
    Dim workerCompleted As Boolean
    ''' <summary>
    ''' This field and the four after it carry the OCR session id, page image id, dictionary name,
    ''' dictionary path and timeout in milliseconds from getPdfaFromPdf to worker_DoWork, because
    ''' RunWorkerAsync is called here without an argument.
    ''' </summary>
    Dim renderingId As Integer
    Dim imgId As Integer
    Dim dictShortName As String
    Dim ocrDictionaryPath As String
    Dim tempsOcr As Integer

    ''' <summary>
    ''' Each argument is turned into a key by ScanHelpers.BuildThumbnailKey and registered with the
    ''' license manager held for the instance's lifetime.
    ''' </summary>
    Sub New(ByVal ln1 As String, ByVal ln2 As String)
        myLicenseManager.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln1))
        myLicenseManager.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln2))
    End Sub

    ''' <summary>
    ''' After this call viewer is Nothing, so every viewer-based method on this instance would throw
    ''' a NullReferenceException.
    ''' </summary>
    Sub dispose()
        If Not IsNothing(viewer) Then
            viewer.Dispose()
            viewer = Nothing
        End If
        myLicenseManager = Nothing
    End Sub

    ''' <summary>
    ''' Returns page 1 of the PDF as a ww by hh thumbnail bitmap. ww and hh are strings passed
    ''' through CInt, so non-numeric text throws. The bitmap is copied with New Bitmap before
    ''' ReleaseGdPictureImage frees the GdPicture image. It always returns True; exceptions reach
    ''' the caller.
    ''' </summary>
    Public Function getImg(ByVal pdfBytes() As Byte, ByVal ww As String, ByVal hh As String, ByRef img As Bitmap) As Boolean
        imaging = New GdPictureImaging
        viewer.DisplayFromByteArray(pdfBytes)
        Dim imgId As Integer = viewer.GetPageThumbnailAsGdPictureImage(CInt(ww), CInt(hh), 1, ViewImage.ColorFromCode(625, 558))
        img = New Bitmap(imaging.GetBitmapFromGdPictureImage(imgId))
        viewer.ReleaseGdPictureImage(imgId)
        viewer.CloseDocument()
        imaging.Dispose()
        imaging = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Same rendering as getImg, but the thumbnail passes through a JPEG encoded in memory, so the
    ''' returned bitmap carries JPEG compression.
    ''' </summary>
    Public Function getImgJpeg(ByVal pdfBytes() As Byte, ByVal ww As Integer, ByVal hh As Integer, ByRef img As Bitmap) As Boolean
        Dim fs As MemoryStream
        imaging = New GdPictureImaging
        viewer.DisplayFromByteArray(pdfBytes)
        Dim imgId As Integer = viewer.GetPageThumbnailAsGdPictureImage(ww, hh, 1, ViewImage.ColorFromCode(560, 623))
        fs = New MemoryStream
        imaging.SaveAsStream(imgId, fs, DocumentFormat.DocumentFormatJPEG, 0)
        ' The stream is rewound so that Image.FromStream decodes from the first byte that
        ' SaveAsStream wrote.
        fs.Seek(0, SeekOrigin.Begin)

        img = CType(Image.FromStream(fs), Bitmap)

        viewer.ReleaseGdPictureImage(imgId)
        viewer.CloseDocument()
        imaging.Dispose()
        imaging = Nothing
        fs.Close()
        fs = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Produces JPEG bytes of page 1. errCode is 0 on success, -2 after an AccessViolationException
    ''' and -1 after any other exception. With Nothing input it returns False without touching
    ''' errCode. Example: a damaged PDF that makes DisplayFromByteArray throw gives False, errCode
    ''' -1 and bImg Nothing.
    ''' </summary>
    Public Function getBytesJpeg(ByRef errCode As Integer, ByVal pdfBytes() As Byte, ByVal ww As Integer, ByVal hh As Integer, ByRef bImg() As Byte) As Boolean
        If IsNothing(pdfBytes) Then
            bImg = Nothing
            Return False
        End If
        imaging = New GdPictureImaging
        errCode = 0
        ' These viewer settings are written before loading so they apply to the thumbnail. Because
        ' the viewer is shared, they also remain set for later calls.
        viewer.DisplayQuality = DisplayQuality.DisplayQualityHighQualityBicubic
        ScanHelpers.ApplyViewerFlag(viewer, True, 516, 561)
        ' Starting at -1 lets the general catch tell whether a page image was obtained before it
        ' tries to release one.
        Dim imgId As Integer = -1
        viewer.DocumentAlignment = ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
        viewer.DocumentPosition = ViewerDocumentPosition.DocumentPositionTopRight
        viewer.ZoomMode = ViewerZoomMode.ZoomModeWidthViewer
        Try
            Dim tmp As GdPicture.GdPictureStatus
            tmp = viewer.DisplayFromByteArray(pdfBytes)
            imgId = viewer.GetPageThumbnailAsGdPictureImage(ww, hh, 1, ViewImage.ColorFromCode(459, 404))
            bImg = New Byte() {}
            Dim arrLength As Integer = 0
            ' SaveAsByteArray fills both bImg and arrLength by reference, replacing the empty
            ' array created just above.
            imaging.SaveAsByteArray(imgId, bImg, arrLength, DocumentFormat.DocumentFormatJPEG, 0)
            viewer.ReleaseGdPictureImage(imgId)
            viewer.CloseDocument()
            Return True

        Catch ae As AccessViolationException
            ' This branch only clears the output; unlike the general catch, it leaves the image
            ' and the viewer document as they are.
            errCode = -2
            bImg = Nothing
            Return False
        Catch ex As Exception
            errCode = -1
            ' Only a positive id is released; the initial -1 means the failure came before a
            ' thumbnail existed.
            If imgId > 0 Then
                viewer.ReleaseGdPictureImage(imgId)
            End If
            viewer.CloseDocument()
            bImg = Nothing
            Return False
        Finally
            ' Finally runs after the Return in Try and after both catches, so the imaging object
            ' is disposed on every path.
            imaging.Dispose()
            imaging = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same contract and error codes as getBytesJpeg. The thumbnail is bounded by ww and hh only
    ''' when one of two values read from the loaded viewer exceeds them. Otherwise its width and
    ''' height come from two other viewer values.
    ''' </summary>
    Public Function getBytesJpeg2(ByRef errCode As Integer, ByVal pdfBytes() As Byte, ByVal ww As Integer, ByVal hh As Integer, ByRef bImg() As Byte) As Boolean
        If IsNothing(pdfBytes) Then
            bImg = Nothing
            Return False
        End If
        imaging = New GdPictureImaging
        errCode = 0
        viewer.DisplayQuality = DisplayQuality.DisplayQualityHighQualityBicubic
        ScanHelpers.ApplyViewerFlag(viewer, True, 971, 1022)
        Dim imgId As Integer = -1
        viewer.DocumentAlignment = ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
        viewer.DocumentPosition = ViewerDocumentPosition.DocumentPositionTopRight
        viewer.ZoomMode = ViewerZoomMode.ZoomModeWidthViewer
        Try
            Dim tmp As GdPicture.GdPictureStatus
            tmp = viewer.DisplayFromByteArray(pdfBytes)
            ' Or evaluates both GetViewerValue calls even when the first comparison is already
            ' True.
            If Resources2.GetViewerValue(viewer, 658, 697) > ww Or Resources2.GetViewerValue(viewer, 385, 429) > hh Then
                imgId = viewer.GetPageThumbnailAsGdPictureImage(ww, hh, 1, ViewImage.ColorFromCode(942, 1009))
            Else
                imgId = viewer.GetPageThumbnailAsGdPictureImage(Resources2.GetViewerValue(viewer, 764, 727), Resources2.GetViewerValue(viewer, 553, 517), 1, ViewImage.ColorFromCode(827, 868))
            End If
            bImg = New Byte() {}
            Dim arrLength As Integer = 0
            imaging.SaveAsByteArray(imgId, bImg, arrLength, DocumentFormat.DocumentFormatJPEG, 0)
            viewer.ReleaseGdPictureImage(imgId)
            viewer.CloseDocument()
            Return True

        Catch ae As AccessViolationException
            errCode = -2
            bImg = Nothing
            Return False
        Catch ex As Exception
            errCode = -1
            If imgId > 0 Then
                viewer.ReleaseGdPictureImage(imgId)
            End If
            viewer.CloseDocument()
            bImg = Nothing
            Return False
        Finally
            imaging.Dispose()
            imaging = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads an image file, adjusts its resolution against paperSize and returns it as TIFF bytes.
    ''' It returns False when the file cannot be loaded (id 0) or when any step throws.
    ''' </summary>
    Public Function getImgTiff(ByVal filePath As String, ByVal paperSize As String, ByRef bImgTiff() As Byte) As Boolean
        Dim arrLength As Integer
        Dim result As Boolean
        imaging = New GdPictureImaging
        Dim imgId As Integer = 0
        Try
            imgId = imaging.CreateGdPictureImageFromFile(filePath)
            If imgId > 0 Then
                ' Called for its effect on the image: when the image is too wide for the paper, it
                ' raises the horizontal and vertical resolution before the TIFF is saved.
                Dim widthDpi As Integer = getImageWidthDpi(paperSize, imaging, imgId)

                imaging.SaveAsByteArray(imgId, bImgTiff, arrLength, DocumentFormat.DocumentFormatTIFF, 65536)
                result = True
            Else
                result = False
            End If

        Catch ex As Exception
            result = False
        Finally
            ' Release is in Finally so the loaded image is freed whether saving succeeded or
            ' threw.
            If imgId > 0 Then imaging.ReleaseGdPictureImage(imgId)
        End Try

        imaging.Dispose()
        imaging = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Same flow as getImgTiff, but the image comes from an in-memory Bitmap and its resolution is
    ''' saved unchanged.
    ''' </summary>
    Public Function getImgCapture(ByVal vBitmap As Bitmap, ByVal paperSize As String, ByRef bImgTiff() As Byte) As Boolean
        Dim arrLength As Integer
        Dim result As Boolean

        imaging = New GdPictureImaging
        Dim imgId As Integer = 0
        Try
            imgId = imaging.CreateGdPictureImageFromBitmap(vBitmap)
            If imgId > 0 Then

                imaging.SaveAsByteArray(imgId, bImgTiff, arrLength, DocumentFormat.DocumentFormatTIFF, 4)

                result = True
            Else

                result = False
            End If

        Catch ex As Exception
            result = False
        Finally
            If imgId > 0 Then imaging.ReleaseGdPictureImage(imgId)
        End Try

        imaging.Dispose()
        imaging = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Computes the DPI at which the image's pixel width fits the paper limit. Example: width 2480
    ''' px at 200 DPI gives 12.4, and with a limit of 8.27 the DPI becomes CInt(2480 / 8.27) = 300
    ''' and is written to the image. If the image already fits, the existing horizontal DPI is
    ''' returned.
    ''' </summary>
    Private Function getImageWidthDpi(ByVal paperSize As String, ByVal imaging As GdPictureImaging, ByVal imgId As Integer) As Integer
        Dim vgh As Double
        Dim vgw As Double
        Dim x As Integer
        Dim y As Integer
        ' Declared as Object, so the comparison and division below are late-bound on a boxed
        ' Double.
        Dim vgw1 As Object
        ScanHelpers.TryGetPaperSize(paperSize, vgw, vgh)
        ' When either pixel dimension exceeds the paper values, the limit is the paper width for
        ' portrait images and the paper height for landscape or square ones. Otherwise it is the
        ' paper width.
        If imaging.GetWidth(imgId) > vgw Or imaging.GetHeight(imgId) > vgh Then
            If imaging.GetWidth(imgId) < imaging.GetHeight(imgId) Then
                vgw1 = vgw
            Else
                vgw1 = vgh
            End If
        Else
            vgw1 = vgw
        End If
        x = imaging.GetWidth(imgId)
        y = CInt(imaging.GetHorizontalResolution(imgId))
        If x / y > vgw1 Then
            y = CInt(x / vgw1)
            imaging.SetHorizontalResolution(imgId, y)
            imaging.SetVerticalResolution(imgId, y)
        End If
        Return y
    End Function

    ''' <summary>
    ''' Decodes the bytes, optionally rotates, scales into a ww by hh box with aspect kept (see
    ''' getWH) and returns a copied Bitmap. Nearest-neighbour resampling keeps pixels hard-edged. It
    ''' always returns True.
    ''' </summary>
    Public Function resizeImg(ByVal imgBytes() As Byte, ByVal ww As Integer, ByVal hh As Integer, ByVal angle As Integer, ByRef img As Bitmap) As Boolean

        imaging = New GdPictureImaging
        Dim imgId As Integer = imaging.CreateGdPictureImageFromByteArray(imgBytes)
        Dim iw As Integer
        Dim ih As Integer
        ' Only positive angles rotate; 0 or a negative angle leaves the image as decoded.
        If angle > 0 Then
            imaging.RotateAngle(imgId, angle)
        End If
        iw = imaging.GetWidth(imgId)
        ih = imaging.GetHeight(imgId)

        Dim iH2 As Double
        Dim iW2 As Double

        Me.getWH(ww, hh, iw, ih, iW2, iH2)
        ' CInt rounds to the nearest integer, with halves going to even, so 400.5 becomes 400.
        Dim iH3 As Integer = CInt(iH2)
        Dim iW3 As Integer = CInt(iW2)

        imaging.Resize(imgId, iW3, iH3, Drawing2D.InterpolationMode.NearestNeighbor)
        img = New Bitmap(imaging.GetBitmapFromGdPictureImage(imgId))
        imaging.ReleaseGdPictureImage(imgId)
        imaging.Dispose()
        imaging = Nothing

        Return True
    End Function

    ''' <summary>
    ''' When angle is above 0, rotates the image and re-encodes it as JPEG. Otherwise it returns the
    ''' caller's array reference itself, so both sides share one array.
    ''' </summary>
    Public Function rotateImg(ByVal imgBytes() As Byte, ByVal angle As Integer, ByVal ww As Integer, ByVal hh As Integer, ByRef bImg() As Byte) As Boolean
        imaging = New GdPictureImaging

        If angle > 0 Then
            Dim imgId As Integer = imaging.CreateGdPictureImageFromByteArray(imgBytes)
            Dim iw As Integer = imaging.GetWidth(imgId)
            Dim ih As Integer = imaging.GetHeight(imgId)
            Dim w As Integer
            Dim h As Integer
            If ih > iw Then
                w = ih
                h = iw
            Else
                w = iw
                h = ih
            End If
            imaging.RotateAngle(imgId, angle)

            bImg = New Byte() {}
            Dim arrLength As Integer = 0
            imaging.SaveAsByteArray(imgId, bImg, arrLength, DocumentFormat.DocumentFormatJPEG, 0)
            imaging.ReleaseGdPictureImage(imgId)
        Else
            bImg = imgBytes
        End If

        imaging.Dispose()
        imaging = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Fits an iW by iH image inside a pbW by pbH box without enlarging it. Example: box 800x600
    ''' and image 2000x1000 give ratios 0.4 and 0.6; the smaller width ratio wins, so HH = 800 * 0.5
    ''' and the result is 800x400. A 300x200 image is returned as 300x200.
    ''' </summary>
    Public Sub getWH(ByVal pbW As Integer, ByVal pbH As Integer, ByVal iW As Integer, ByVal iH As Integer, ByRef WW As Double, ByRef HH As Double)
        WW = pbW
        HH = pbH
        ' A dimension exactly equal to the box takes the ratio branch, which yields the same size
        ' anyway.
        If iW < WW And iH < HH Then
            WW = iW
            HH = iH
        Else
            Dim ratioW As Double = WW / iW
            Dim ratioH As Double = HH / iH
            If ratioW < ratioH Then
                HH = WW * (iH / iW)
            Else
                WW = HH * (iW / iH)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Joins the text of every page, each non-empty page followed by a newline. It returns an empty
    ''' string for Nothing or empty input, for an unloadable document or when anything throws,
    ''' because sText is assigned only after all pages are read.
    ''' </summary>
    Public Function getPdfText(ByVal pdfBytes() As Byte) As String
        Dim sb As New StringBuilder
        Dim nline As String = ""
        Dim sText As String = ""
        If IsNothing(pdfBytes) Then Return sText
        If pdfBytes.Count <= 0 Then Return sText
        Dim ms As New MemoryStream(pdfBytes)
        Dim pdfDoc As New GdPicturePDF
        Try
            pdfDoc.LoadFromStream(ms)
            If pdfDoc.LoadFromStream(ms) = GdPictureStatus.OK Then
                Dim pageCount As Integer = pdfDoc.GetPageCount()
                ' GdPicturePDF pages are numbered from 1, so the loop runs from 1 to pageCount
                ' inclusive.
                For pageNo As Integer = 1 To pageCount
                    pdfDoc.SelectPage(pageNo)
                    nline = pdfDoc.GetPageText()
                    If nline.Length > 0 Then
                        sb.Append(nline)
                        sb.Append(vbNewLine)
                    End If
                Next
            End If
            nline = Nothing
            pdfDoc.CloseDocument()
            sText = sb.ToString()
        Catch ex As Exception
        Finally
            ms.Close()
            ms.Dispose()
            pdfDoc = Nothing
        End Try
        Return sText
    End Function

    ''' <summary>
    ''' Handles Click for whichever button was last stored in btnLocal. It raises the stop flag and
    ''' updates the button through ScanViewDoc.SetControlState.
    ''' </summary>
    Private Sub OnStop(ByVal sender As Object, ByVal e As EventArgs) Handles btnLocal.Click
        stopProcess = True
        ScanViewDoc.SetControlState(btnLocal, False, 53, 61)
    End Sub

    ''' <summary>
    ''' Rotates every page by angle and hides the progress control, label and stop button afterward.
    ''' It returns the input unchanged when angle is 0 or below, when the input is empty, or when a
    ''' stop was registered. A swallowed exception leaves bImg as Nothing. It always returns True.
    ''' </summary>
    Public Function rotatePdf(ByVal pdfBytes() As Byte, ByVal angle As Integer, ByVal vLabel As Object, ByVal pg As Object, ByVal btnStopProcess As Button, ByRef bImg() As Byte) As Boolean
        Dim myLicensePdfManager As New GdPicturePDF()
        btnLocal = btnStopProcess
        stopProcess = False
        bImg = Nothing
        ' The inner AndAlso keeps Count from being read on Nothing, while the outer And still
        ' evaluates both sides.
        If angle > 0 And (Not IsNothing(pdfBytes) AndAlso pdfBytes.Count > 0) Then
            Try
                Dim ReadMain As New MemoryStream(pdfBytes)
                Dim WriteMain As New MemoryStream
                myLicensePdfManager.LoadFromStream(ReadMain)
                Dim PageCount As Integer = myLicensePdfManager.GetPageCount()
                For PageIndex As Integer = 1 To PageCount

                    myLicensePdfManager.SelectPage(PageIndex)

                    myLicensePdfManager.RotatePage(angle)
                Next
                myLicensePdfManager.SaveToStream(WriteMain)
                ReDim bImg(WriteMain.Length - 1)
                Dim RBin As New BinaryReader(WriteMain)
                ' Reading starts at position 0 no matter where SaveToStream left the stream.
                RBin.BaseStream.Position = 0
                bImg = RBin.ReadBytes(WriteMain.Length)
                RBin.Close()
                RBin = Nothing

                myLicensePdfManager.CloseDocument()

                ReadMain.Close()
                ReadMain.Dispose()
                WriteMain.Close()
                WriteMain.Dispose()

            Catch ex As Exception
            End Try

            pg.Visible = False
            vLabel.Visible = False
            btnStopProcess.Visible = False

            myLicensePdfManager = Nothing
            ' A stop registered through OnStop discards the rotated result in favour of the
            ' original bytes.
            If stopProcess = True Then
                bImg = pdfBytes
            End If

        Else
            bImg = pdfBytes
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same rotation without UI controls or stop support. A swallowed exception leaves bImg as
    ''' Nothing, while a skipped rotation returns the input array.
    ''' </summary>
    Public Function rotatePdf(ByVal pdfBytes() As Byte, ByVal angle As Integer, ByRef bImg() As Byte) As Boolean
        Dim myLicensePdfManager As New GdPicturePDF()

        bImg = Nothing
        If angle > 0 And (Not IsNothing(pdfBytes) AndAlso pdfBytes.Count > 0) Then

            Try
                Dim ReadMain As New MemoryStream(pdfBytes)
                Dim WriteMain As New MemoryStream
                myLicensePdfManager.LoadFromStream(ReadMain)
                Dim PageCount As Integer = myLicensePdfManager.GetPageCount()
                For PageIndex As Integer = 1 To PageCount

                    myLicensePdfManager.SelectPage(PageIndex)

                    myLicensePdfManager.RotatePage(angle)
                Next
                myLicensePdfManager.SaveToStream(WriteMain)
                ReDim bImg(WriteMain.Length - 1)
                Dim RBin As New BinaryReader(WriteMain)
                RBin.BaseStream.Position = 0
                bImg = RBin.ReadBytes(WriteMain.Length)
                RBin.Close()
                RBin = Nothing

                myLicensePdfManager.CloseDocument()

                ReadMain.Close()
                ReadMain.Dispose()
                WriteMain.Close()
                WriteMain.Dispose()

            Catch ex As Exception
            End Try

            myLicensePdfManager = Nothing

        Else
            bImg = pdfBytes
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds a searchable PDF. It opens a GdPicture OCR session that writes into ReadMain, renders
    ''' each page at 200 DPI, OCRs it on a BackgroundWorker and waits on the UI thread. The progress
    ''' control and label are driven late-bound through CallByName with member names from
    ''' ViewImage.LookupString. The result is Nothing when stopped or when an exception is
    ''' swallowed, and the method always returns True.
    ''' </summary>
    Public Function getPdfaFromPdf(ByVal pdfBytes() As Byte, ByVal dictShortName As String, ByVal DictionaryPath As String, ByVal vLabel As Object, ByVal pg As Object, ByVal btnStopProcess As Button, ByVal Msg1 As String, ByVal tempoOcr As Integer, ByRef bImg() As Byte) As Boolean
        Dim DPI As Integer = 200

        Dim myLicensePdfManager As New GdPicturePDF()
        imaging = New GdPictureImaging()
        btnLocal = btnStopProcess

        stopProcess = False
        bImg = Nothing
        Try
            Dim id As Integer
            Dim ms As MemoryStream
            Dim PageCount As Integer
            Dim bin As BinaryReader
            Dim ReadMain As New MemoryStream
            ' The session's output goes into ReadMain; id identifies the session for
            ' AddImageToPdfOcr and PdfOCRStop.
            id = imaging.PdfOCRStart(ReadMain, True, "", "", "", "", "")

            ms = New MemoryStream(pdfBytes)
            If myLicensePdfManager.LoadFromStream(ms) = GdPictureStatus.OK Then
                If Not IsNothing(pg) Then
                    ' The progress maximum is page count + 1 so that the final step value i + 1
                    ' reaches it on the last page.
                    CallByName(pg, ViewImage.LookupString(1593487626), CallType.Let, myLicensePdfManager.GetPageCount() + 1)
                    CallByName(pg, ViewImage.LookupString(1593487625), CallType.Let, 1)
                    CallByName(pg, ViewImage.LookupString(1593487624), CallType.Let, 0)
                    pg.Visible = True
                    CallByName(pg, ViewImage.LookupString(1593487631), CallType.Method)
                    vLabel.Visible = True
                    ScanViewDoc.SetControlState(btnStopProcess, True, 320, 329)
                End If
                PageCount = myLicensePdfManager.GetPageCount()
                For i As Integer = 1 To PageCount
                    CallByName(vLabel, ViewImage.LookupString(1593487630), CallType.Let, Msg1 & vbNewLine & CStr(i) & ViewImage.LookupString(1593487629) & CStr(myLicensePdfManager.GetPageCount()))
                    ' Pumping messages here lets a stop button Click reach OnStop before the next
                    ' page starts.
                    Application.DoEvents()
                    If stopProcess = True Then Exit For

                    myLicensePdfManager.SelectPage(i)
                    ' A return of 0 means rendering failed; that page is skipped but still
                    ' advances the progress.
                    Dim pageImgId As Integer = myLicensePdfManager.RenderPageToGdPictureImage(DPI, True)
                    If pageImgId <> 0 Then
                        workerCompleted = False
                        renderingId = id
                        imgId = pageImgId
                        Me.dictShortName = dictShortName
                        Me.ocrDictionaryPath = DictionaryPath
                        ' tempoOcr is in seconds and is handed to the worker in milliseconds, so
                        ' 30 becomes 30000.
                        Me.tempsOcr = tempoOcr * 1000

                        ' A fresh worker is created for every page, and its handler is removed
                        ' once the wait ends.
                        worker = New ComponentModel.BackgroundWorker
                        AddHandler worker.DoWork, AddressOf worker_DoWork

                        ScanHelpers.SetWorkerOptions(worker, True, 84, 96)
                        ScanHelpers.SetWorkerOptions(worker, False, 618, 607)
                        If Not worker.IsBusy Then worker.RunWorkerAsync()
                        ' Polls once a second while pumping messages. It ends when worker_DoWork
                        ' sets workerCompleted or when OnStop sets stopProcess.
                        Do While Not stopProcess And Not workerCompleted
                            Application.DoEvents()
                            Threading.Thread.Sleep(1000)
                        Loop
                        RemoveHandler worker.DoWork, AddressOf worker_DoWork
                        If workerCompleted Then
                            worker.Dispose()
                            worker = Nothing
                        Else
                            ' On stop the worker is asked to cancel and then disposed without
                            ' waiting for it to finish.
                            worker.CancelAsync()
                            Application.DoEvents()
                            worker.Dispose()
                            worker = Nothing
                        End If
                        ThundernailDoc.ApplyImageOperation(imaging, pageImgId, 878, 886)
                    End If
                    If Not IsNothing(pg) Then
                        ' Advances the progress to i + 1 and refreshes it through the method name
                        ' looked up above.
                        CallByName(pg, ViewImage.LookupString(1593487628), CallType.Let, i + 1)
                        CallByName(pg, ViewImage.LookupString(1593487631), CallType.Method)
                    End If
                Next
            End If

            ' The session is stopped before ReadMain is read, after the page loop ends or after a
            ' stop breaks out of it.
            imaging.PdfOCRStop(id)

            If Not IsNothing(pg) Then
                pg.Visible = False
                vLabel.Visible = False
                btnStopProcess.Visible = False
            End If

            ' A stopped run returns Nothing rather than a partially OCR'd document.
            If stopProcess Then
                bImg = Nothing
            Else
                ReDim bImg(ReadMain.Length - 1)
                bin = New BinaryReader(ReadMain)
                bin.BaseStream.Position = 0
                bImg = bin.ReadBytes(ReadMain.Length)
                bin.Close()
                bin = Nothing
            End If

            myLicensePdfManager.CloseDocument()

            ms.Close()
            ReadMain.Close()
            ms.Dispose()
            ReadMain.Dispose()
            myLicensePdfManager = Nothing
            ms = Nothing
            ReadMain = Nothing
            id = 0
            Application.DoEvents()

        Catch ex As Exception
        End Try

        ' Placed after the Try so the imaging object is disposed even when an exception was
        ' swallowed.
        imaging.Dispose()
        imaging = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Runs on the worker thread and passes the handoff fields to ThundernailDoc.AddImageToPdfOcr.
    ''' Exceptions are swallowed so that workerCompleted is always set and the UI wait loop can end.
    ''' </summary>
    Private Sub worker_DoWork(ByVal sender As Object, ByVal e As ComponentModel.DoWorkEventArgs)
        Try
            Dim retId As Object = ThundernailDoc.AddImageToPdfOcr(imaging, renderingId, imgId, dictShortName, ocrDictionaryPath, "", tempsOcr, 659, 705)
        Catch ex As Exception
        End Try
        workerCompleted = True
    End Sub

    ''' <summary>
    ''' Returns True at the first page whose text, passed through ViewImage.GetCharAt with its page
    ''' number, gives a positive ImagingHelper.CompareText result against vbNewLine. An unloadable
    ''' document or an exception gives False. Nothing input throws from the MemoryStream
    ''' constructor, which sits outside the Try.
    ''' </summary>
    Public Function isPdfA(ByVal pdfBytes() As Byte) As Boolean
        Dim pdfDocA As New GdPicturePDF
        Dim mspdfa As MemoryStream
        Dim retpdfa As Boolean = False
        mspdfa = New MemoryStream(pdfBytes)
        Try
            If pdfDocA.LoadFromStream(mspdfa) = GdPictureStatus.OK Then
                Dim pageCounta As Integer = pdfDocA.GetPageCount()
                For pageNoa As Integer = 1 To pageCounta
                    pdfDocA.SelectPage(pageNoa)
                    If ImagingHelper.CompareText(CStr(ViewImage.GetCharAt(pdfDocA.GetPageText(), pageNoa, 882, 886)), vbNewLine, False, 350, 259) > 0 Then
                        retpdfa = True
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        Finally
            pdfDocA.CloseDocument()
            mspdfa.Close()
            mspdfa.Dispose()
            mspdfa = Nothing
        End Try
        pdfDocA = Nothing
        Return retpdfa
    End Function

    ''' <summary>
    ''' Passes all arguments unchanged to ScanHelpers.ConvertPdfPageToImage and returns its result.
    ''' </summary>
    Public Function reducePdf(ByVal scaleFactor As Single,
                              ByVal jpegQualColor As Integer,
                              ByVal jpegQualGray As Integer,
                              ByVal bPdfIn() As Byte, ByRef bPdfOut() As Byte) As Boolean
        Return ScanHelpers.ConvertPdfPageToImage(scaleFactor, jpegQualColor, jpegQualGray, bPdfIn, bPdfOut)
    End Function

    ''' <summary>
    ''' Writes the image as page&lt;ind&gt;.tif with automatic TIFF compression; for example, ind 3
    ''' gives page3.tif. The relative name resolves against the process's current directory.
    ''' </summary>
    Public Sub getImgFile(ByVal ind As Integer, ByVal imgBytes() As Byte)
        imaging = New GdPictureImaging
        Dim imgId As Integer = imaging.CreateGdPictureImageFromByteArray(imgBytes)
        imaging.SaveAsTIFF(imgId, "page" & ind.ToString & ".tif", TiffCompression.TiffCompressionAUTO)
    End Sub

End Class

End Namespace
