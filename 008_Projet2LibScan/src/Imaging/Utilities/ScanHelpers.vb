' Collects GdPicture helpers for scanning and viewing: TWAIN capture setup, GdViewer setup,
' re-embedding of images inside a PDF, paper-name-to-size lookup, and thin wrappers around single
' library calls. Most wrappers take a key1/key2 pair. Those that branch compute key2 Xor key1 and
' act on the one matching case, doing nothing when no case matches. ConvertPdfPageToImage is the
' main data path: it loads a PDF from bytes, extracts each placed image, re-adds it with a quality
' chosen from its bit depth, and saves back to bytes, returning the input bytes on failure.
Imports GdPicture

Namespace Imaging.Utilities
Module ScanHelpers
    ''' <summary>
    ''' Mode 1 runs the helper calls first and then fixes the pixel type to black-and-white and the
    ''' bit depth to 1, so the source delivers 1-bit images.
    ''' </summary>
    Public Sub ConfigureTwainScan(ByVal pixelMode As Int32, ByVal imaging As GdPictureImaging)
        Select Case pixelMode
            Case 1
                Projet2LibScan.PdfDoc.ConfigureScannerFeed(imaging, True, 632, 600)
                Projet2LibScan.PdfDoc.ConfigureScannerFeed(imaging, True, 61, 28)
                Projet2LibScan.ScanViewDoc.SetTwainResolutionOrIsGrayscale(imaging, 200, 513, 581)
                imaging.TwainSetPixelType(TwainPixelType.TWPT_BW)
                imaging.TwainSetBitDepth(1)
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Builds the key from three ExtractSubstring results followed by the first six characters of
    ''' source. Mid returns whatever is left when source is shorter than six characters, so short
    ''' inputs give a shorter key rather than an error.
    ''' </summary>
    Friend Function BuildThumbnailKey(source As String) As String
        Dim str As String = Projet2LibScan.ThundernailDoc.ExtractSubstring(source, 7, 6, 198, 148) &
                            Projet2LibScan.ThundernailDoc.ExtractSubstring(source, 13, 10, 289, 371) &
                            Projet2LibScan.ThundernailDoc.ExtractSubstring(source, 23, 3, 39, 117) &
                            Mid(source, 1, 6)
        Return str
    End Function

    ''' <summary>
    ''' Applies one fixed viewer configuration: area selection with the left button, wheel zoom in
    ''' steps of 20, scroll bars on and a one-pixel black selection rectangle. Size comes from the
    ''' caller's dimensions, and the fixed Location of (15,16) leaves a margin around the control.
    ''' </summary>
    Public Sub ConfigureViewer(ByVal viewer As GdPicture.GdViewer, width As Int32, height As Int32)
        With viewer
            .AnimateGIF = False
            Projet2LibScan.DlgWait.SetAutoSize(viewer, False, 639, 601)
            Projet2LibScan.DlgWait.ApplyColor(viewer, Projet2LibScan.ViewImage.ColorFromCode(629, 555), 642, 750)
            My.MyApplication.ApplyViewerBackground(viewer, Nothing, 118, 121)
            Projet2LibScan.ViewImage.SetBackgroundLayout(viewer, System.Windows.Forms.ImageLayout.None, 836, 790)
            .ContinuousViewMode = True
            My.MyApplication.SetViewerCursor(viewer, My.MyComputer.GetDefaultCursor(1012, 921), 203, 213)
            My.MyApplication.ApplyDisplayQuality(viewer, DisplayQuality.DisplayQualityAutomatic, 616, 574)
            .DisplayQualityAuto = True
            Projet2LibScan.ViewDoc.SetDocumentAlignment(viewer, ViewerDocumentAlignment.DocumentAlignmentMiddleCenter, 310, 374)
            Projet2LibScan.ImgDoc.SetDocumentPosition(viewer, ViewerDocumentPosition.DocumentPositionMiddleCenter, 641, 685)
            .EnableMenu = True
            .EnableMouseWheel = True
            .ForceScrollBars = False
            .ForceTemporaryModeForImage = False
            .ForceTemporaryModeForPDF = False
            Projet2LibScan.DlgWait.ApplyColor(viewer, Projet2LibScan.ViewImage.ColorFromCode(568, 600), 424, 453)
            .Gamma = 1
            .IgnoreDocumentResolution = False
            .KeepDocumentPosition = False
            .Location = New System.Drawing.Point(15, 16)
            .LockViewer = False

            .MouseButtonForMouseMode = GdPicture.MouseButton.MouseButtonLeft
            .MouseMode = ViewerMouseMode.MouseModeAreaSelection
            .MouseWheelMode = ViewerMouseWheelMode.MouseWheelModeZoom
            .Name = "ImageView"

            .OptimizeDrawingSpeed = True
            .PdfDisplayFormField = True

            .RectBorderColor = System.Drawing.Color.Black
            .RectBorderSize = 1
            .RectIsEditable = True

            .ScrollBars = True

            .ScrollLargeChange = 50
            .ScrollSmallChange = 1
            .SilentMode = False
            ' Leaves 30 pixels in each direction for the margin; for example, 800 by 600 gives a
            ' 770 by 570 viewer.
            .Size = New System.Drawing.Size(width - 30, height - 30)
            .TabIndex = 6
            .Zoom = 0.001
            .ZoomCenterAtMousePosition = False
            .ZoomStep = 20

        End With
    End Sub

    ''' <summary>
    ''' Rewrites every axis-aligned image in the PDF. Each image above 150 DPI is deleted and
    ''' re-added, optionally rescaled, with a JPEG quality chosen by bit depth: colorQuality above 8
    ''' bits, and for 8 bits either grayQuality or colorQuality depending on the helper check. It
    ''' returns True with the saved PDF in resultBytes, or False with resultBytes set to
    ''' sourceBytes.
    ''' </summary>
    Public Function ConvertPdfPageToImage(ByVal scale As Single, ByVal colorQuality As Int32, ByVal grayQuality As Int32,
                      ByVal sourceBytes() As Byte, ByRef resultBytes() As Byte) As Boolean
        Dim x1, y1, x2, y2, x3, y3 As Single
        Dim imageId, bitDepth As Int32
        Dim reader As System.IO.BinaryReader
        Dim pageCount, imageCount As Int32
        Dim imageName, newImageName As String

        Dim forceConvert As Boolean = False
        Dim pdf As New GdPicture.GdPicturePDF
        Dim imaging As New GdPicture.GdPictureImaging
        Dim st As New System.IO.MemoryStream(sourceBytes)
        Dim ms As System.IO.MemoryStream
        Dim success As Boolean

        ms = New System.IO.MemoryStream
        success = True

        If My.MyApplication.LoadPdfFromStream(pdf, st, 334, 256) = GdPicture.GdPictureStatus.OK Then
            If Projet2LibScan.ImgDoc.IsPdfEncrypted(pdf, 350, 356) Then
                ' An encrypted document whose password cannot be applied clears success, so the
                ' document is closed and the original bytes are returned untouched.
                If Projet2LibScan.ViewDoc.SetPdfPassword(pdf, Projet2LibScan.ViewImage.LookupString(1593487621), 942, 926) = False Then
                    success = False
                End If
            End If
        End If

        If success Then

            Projet2LibScan.ScanViewDoc.SetPdfCompression(pdf, PdfCompression.PdfCompressionJBIG2, 827, 894)
            Projet2LibScan.ScanViewDoc.SetPdfCompression(pdf, PdfCompression.PdfCompressionJPEG, 841, 783)
            ' Its result drives the page loop, which runs from 1; the image loop inside runs from
            ' 0.
            pageCount = Projet2LibScan.ScanViewDoc.GetPdfPageInfo(pdf, 869, 791)

            For pageNo As Int32 = 1 To pageCount
                ' The page must be selected before its image count and image coordinates are read,
                ' because both calls below take only the pdf object.
                Projet2LibScan.ViewDoc.SelectPdfPage(pdf, pageNo, 285, 314)
                imageCount = Projet2LibScan.ScanViewDoc.GetPdfPageInfo(pdf, 96, 19)

                If imageCount > 0 Then
                    For imageIndex As Int32 = 0 To imageCount - 1
                        Projet2LibScan.ThundernailDoc.GetPageCoordinates(pdf, imageIndex, x1, y1, x2, y2, x3, y3, 252, 204)

                        ' Only images whose placement corners line up horizontally (y1 = y2) and
                        ' vertically (x1 = x3) are handled; any other placement is skipped and
                        ' stays in the PDF as it is.
                        If ((y1 = y2) And (x1 = x3)) Then
                            ' Image indexes are zero-based for coordinates and names, but the
                            ' extraction call is given imageIndex + 1.
                            imageId = Resources2.ExtractPdfPageImage(pdf, imageIndex + 1, 450, 471)
                            If imageId <> 0 Then
                                ' Images at 150 DPI or lower are not re-embedded, but they still
                                ' reach the call after this block.
                                If Projet2LibScan.ImgDoc.GetImageResolution(imaging, imageId, 130, 253) > 150 Then
                                    If forceConvert = True Then
                                        Projet2LibScan.ThundernailDoc.ApplyImageOperation(imaging, imageId, 93, 74)
                                    End If

                                    bitDepth = ImagingHelper.QueryImageInfo(imaging, imageId, 756, 732)

                                    If bitDepth > 8 Then
                                        Projet2LibScan.ScanViewDoc.SetPdfJpegQuality(pdf, colorQuality, 120, 2)
                                    ElseIf bitDepth = 8 Then
                                        If Projet2LibScan.ScanViewDoc.SetTwainResolutionOrIsGrayscale(imaging, imageId, 701, 760) Then
                                            Projet2LibScan.ScanViewDoc.SetPdfJpegQuality(pdf, grayQuality, 706, 696)
                                        Else
                                            Projet2LibScan.ScanViewDoc.SetPdfJpegQuality(pdf, colorQuality, 102, 28)
                                        End If
                                    End If

                                    imageName = Projet2LibScan.ScanViewDoc.GetPdfPageImageName(pdf, imageIndex, 147, 145)
                                    ' The new image is added and drawn only if deleting the
                                    ' original succeeded, so a failed delete leaves the page as it
                                    ' was instead of adding a second copy.
                                    If DeletePdfImage(pdf, imageName, 905, 975) = GdPicture.GdPictureStatus.OK Then
                                        If scale <> 1 Then
                                            ' The factor passed is 100 / scale; for example, a
                                            ' scale of 2 passes 50, and a scale of 1 skips the
                                            ' call entirely.
                                            My.MyComputer.ScaleImage(imaging, imageId, 100 / scale, System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic, 700, 740)
                                        End If
                                        newImageName = My.MyComputer.AddPdfImage(pdf, imageId, False, False, 186, 226)
                                        Projet2LibScan.ScanViewDoc.ResetPdfState(pdf, 105, 61)
                                        ' The image is redrawn over the old box, with width x2 -
                                        ' x1 and height y3 - y1. Its vertical position is page
                                        ' height minus y3; for example, a 792-high page with y3 =
                                        ' 700 draws at 92.
                                        Projet2LibScan.PdfDoc.DrawImageToPdf(pdf, newImageName, x1, ImagingHelper.PdfPageHeight(pdf, 751, 691) - y3, x2 - x1, y3 - y1, 89, 69)
                                    End If
                                End If

                                ' Runs for every extracted image, whether or not it passed the
                                ' resolution check.
                                Projet2LibScan.ThundernailDoc.ApplyImageOperation(imaging, imageId, 271, 279)
                            End If
                        End If
                    Next imageIndex
                End If
            Next pageNo

            ' Only a successful save produces output; a failed save sets success to False so the
            ' caller gets the source bytes back.
            If pdf.SaveToStream(ms) = GdPicture.GdPictureStatus.OK Then
                ReDim resultBytes(ms.Length - 1)
                reader = New System.IO.BinaryReader(ms)
                ' Rewinds the stream so ReadBytes starts at the beginning rather than where saving
                ' left the position.
                reader.BaseStream.Position = 0
                resultBytes = reader.ReadBytes(ms.Length)
                reader.Close()
                ms.Close()
                ms.Dispose()
                success = True
            Else
                success = False
            End If

            pdf.CloseDocument()
        Else
            pdf.CloseDocument()
            success = False
        End If

        If Not IsNothing(pdf) Then
            pdf = Nothing
        End If

        If Not IsNothing(st) Then
            st.Close()
            st = Nothing
        End If

        ' On any failure the caller still receives usable bytes, the unchanged input.
        If Not success Then
            resultBytes = sourceBytes
        End If
        Return success

    End Function

    ''' <summary>
    ''' Compares paperName against five looked-up names and writes the matching width and height
    ''' pair. Because width and height are ByRef, a name that matches none of them leaves the
    ''' caller's values as they were.
    ''' </summary>
    Public Function TryGetPaperSize(ByVal paperName As String, ByRef width As Double, ByRef height As Double) As Boolean
        Dim found As Boolean = True
        Select Case paperName
            Case Projet2LibScan.ViewImage.LookupString(1593487632)
                width = 11.7
                height = 16.5
                Exit Select
            Case Projet2LibScan.ViewImage.LookupString(1593487639)
                width = 8.3
                height = 11.7
                Exit Select
            Case Projet2LibScan.ViewImage.LookupString(1593487638)
                width = 8.5
                height = 11
                Exit Select
            Case Projet2LibScan.ViewImage.LookupString(1593487637)
                width = 8.5
                height = 14
                Exit Select
            Case Projet2LibScan.ViewImage.LookupString(1593487636)
                width = 17
                height = 11
                Exit Select
        End Select
        Return found

    End Function

    ''' <summary>
    ''' In a Module, Sub New is the shared constructor: it runs once, before the module is first
    ''' used, so the resolver is set up before any helper here runs.
    ''' </summary>
    Sub New()
        Projet2LibScan.ViewDoc.InitResolver()
    End Sub

    Friend Sub SetControlSize(ByVal target As Control, ByVal size As System.Drawing.Size, ByVal key1 As Integer, ByVal key2 As Integer)
        target.Size = size
    End Sub

    Friend Function DisplayImageBytes(ByVal viewer As GdViewer, ByVal data() As Byte, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Return viewer.DisplayFromByteArray(data)
    End Function

    ''' <summary>
    ''' The flag is chosen by key2 Xor key1, from 51 to 63. For example, key1 = 5 and key2 = 54 give
    ''' 51, which sets AnimateGIF. Value 63 routes to the print-progress setting instead of a
    ''' property, and any other result changes nothing.
    ''' </summary>
    Friend Sub ApplyViewerFlag(ByVal viewer As GdViewer, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 51
                viewer.AnimateGIF = value
            Case 52
                viewer.ContinuousViewMode = value
            Case 53
                viewer.DisplayQualityAuto = value
            Case 54
                viewer.EnableMenu = value
            Case 55
                viewer.EnableMouseWheel = value
            Case 56
                viewer.ForceScrollBars = value
            Case 57
                viewer.ForceTemporaryModeForImage = value
            Case 58
                viewer.ForceTemporaryModeForPDF = value
            Case 59
                viewer.IgnoreDocumentResolution = value
            Case 60
                viewer.KeepDocumentPosition = value
            Case 61
                viewer.LockViewer = value
            Case 62
                viewer.ScrollBars = value
            Case 63
                viewer.PrintSetShowPrintingProgress(value)
        End Select
    End Sub

    Friend Sub SetZoomMode(ByVal viewer As GdViewer, ByVal mode As ViewerZoomMode, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.ZoomMode = mode
    End Sub

    Friend Sub SetGamma(ByVal viewer As GdViewer, ByVal gamma As Single, ByVal key1 As Integer, ByVal key2 As Integer)
        viewer.Gamma = gamma
    End Sub

    ''' <summary>
    ''' Records the exception in the Visual Basic Err object, as a Catch block in VB code does.
    ''' </summary>
    Friend Sub RecordProjectError(ByVal ex As Exception, ByVal key1 As Integer, ByVal key2 As Integer)
        Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex)
    End Sub

    Friend Function DeletePdfImage(ByVal pdf As GdPicturePDF, ByVal imageName As String, ByVal key1 As Integer, ByVal key2 As Integer) As GdPictureStatus
        Return pdf.DeleteImage(imageName)
    End Function

    ''' <summary>
    ''' Passes the stream and the document metadata straight to PdfOCRStart and returns its integer
    ''' result unchanged.
    ''' </summary>
    Friend Function StartPdfOcr(ByVal imaging As GdPictureImaging, ByVal stream As System.IO.Stream, ByVal pdfA As Boolean, ByVal title As String, ByVal author As String, ByVal subject As String, ByVal keywords As String, ByVal creator As String, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return imaging.PdfOCRStart(stream, pdfA, title, author, subject, keywords, creator)
    End Function

    ''' <summary>
    ''' A selector of 36 reads the layout from TWAIN and 37 reads it from WIA. Any other value
    ''' returns False and leaves the ByRef edges unchanged.
    ''' </summary>
    Friend Function GetImageLayout(ByVal imaging As GdPictureImaging, ByRef left As Double, ByRef top As Double, ByRef right As Double, ByRef bottom As Double, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Select Case key2 Xor key1
            Case 36
                Return imaging.TwainGetImageLayout(left, top, right, bottom)
            Case 37
                Return imaging.WiaGetImageLayout(left, top, right, bottom)
        End Select
        Return False
    End Function

    ''' <summary>
    ''' A selector of 53 sets progress reporting and 52 sets cancellation support. Cancellation must
    ''' be enabled here before RunOrCancelWorker is asked to cancel.
    ''' </summary>
    Friend Sub SetWorkerOptions(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 53
                worker.WorkerReportsProgress = value
            Case 52
                worker.WorkerSupportsCancellation = value
        End Select
    End Sub

    ''' <summary>
    ''' A selector of 24 requests cancellation and 23 starts the worker. BackgroundWorker throws if
    ''' cancellation is requested without WorkerSupportsCancellation, or if it is started while
    ''' already busy.
    ''' </summary>
    Friend Sub RunOrCancelWorker(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 24
                worker.CancelAsync()
            Case 23
                worker.RunWorkerAsync()
        End Select
    End Sub

    ''' <summary>
    ''' Blocks the calling thread for the whole interval; called on the UI thread, it freezes the
    ''' interface for that time.
    ''' </summary>
    Friend Sub PauseThread(ByVal milliseconds As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        System.Threading.Thread.Sleep(milliseconds)
    End Sub

    Friend Function GetTwainSourceName(ByVal imaging As GdPictureImaging, ByVal handle As IntPtr, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return imaging.TwainGetDefaultSourceName(handle)
    End Function

    ''' <summary>
    ''' A selector of 21 to 24 chooses full-row select, grid lines, multi-select or item tooltips,
    ''' in that order.
    ''' </summary>
    Friend Sub SetListViewOption(ByVal list As ListView, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 21
                list.FullRowSelect = value
            Case 22
                list.GridLines = value
            Case 23
                list.MultiSelect = value
            Case 24
                list.ShowItemToolTips = value
        End Select
    End Sub

    Friend Function ConcatThreeParts(ByVal first As String, ByVal second As String, ByVal third As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return first & second & third
    End Function

    ''' <summary>
    ''' An index outside the list throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend Function GetListItem(ByVal list As ArrayList, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        Return list(index)
    End Function

    ''' <summary>
    ''' The column name must exist in the row's table, or DataRow throws.
    ''' </summary>
    Friend Sub SetRowValue(ByVal row As DataRow, ByVal column As String, ByVal value As Object, ByVal key1 As Integer, ByVal key2 As Integer)
        row(column) = value
    End Sub

    Friend Function SearchPdfText(ByVal viewer As GdViewer, ByVal text As String, ByVal occurrence As Integer, ByVal caseSensitive As Boolean, ByVal key1 As Integer, ByVal key2 As Integer) As Boolean
        Return viewer.PdfSearchText(text, occurrence, caseSensitive)
    End Function

    ''' <summary>
    ''' A selector of 50 reads the displayed area and 49 reads the selection rectangle in document
    ''' coordinates. Any other value leaves the ByRef values unchanged.
    ''' </summary>
    Friend Sub GetViewArea(ByVal viewer As GdViewer, ByRef left As Integer, ByRef top As Integer, ByRef width As Integer, ByRef height As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        Select Case key2 Xor key1
            Case 50
                viewer.GetDisplayedArea(left, top, width, height)
            Case 49
                viewer.GetRectCoordinatesOnDocument(left, top, width, height)
        End Select
    End Sub

    Friend Function ConcatFourParts(ByVal first As String, ByVal second As String, ByVal third As String, ByVal fourth As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return first & second & third & fourth
    End Function

    Friend Function GetFontName(ByVal font As System.Drawing.Font, ByVal key1 As Integer, ByVal key2 As Integer) As String
        Return font.Name
    End Function

    ''' <summary>
    ''' CChar keeps only the first character; for example, "AB" gives "A"c.
    ''' </summary>
    Friend Function ToCharValue(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As Char
        Return CChar(value)
    End Function

    ''' <summary>
    ''' Stream.Read can return fewer bytes than count, and returns 0 at the end of the stream, so
    ''' callers must loop on the returned count.
    ''' </summary>
    Friend Function ReadChunk(ByVal stream As System.IO.Stream, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer, ByVal key1 As Integer, ByVal key2 As Integer) As Integer
        Return stream.Read(buffer, offset, count)
    End Function
End Module
End Namespace
