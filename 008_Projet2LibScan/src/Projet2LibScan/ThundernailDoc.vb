' Wraps a GdPicture viewer loaded from a PDF byte array to make small page thumbnails. A thumbnail
' is either written into an existing ImageList slot or, for the first page, exported as bytes. The
' constructor loads the document and registers two licence keys, so it must run before either
' thumbnail method, and dispose releases the viewer after use. Each thumbnail call creates its own
' GdPictureImaging object and disposes it before returning, and it hands the thumbnail handle back
' to the viewer. The shared functions at the end each forward one call to GdPicture, WinForms or
' the framework; two of them choose that call from the Xor of their integer codes.
Imports Imaging.Utilities

Namespace Projet2LibScan
Public Class ThundernailDoc
    ' ==============================================================================================================
    ' classe permettant de gerer les accès au document pour la petite vignette
    ' ==============================================================================================================

    Dim mGdviewer As GdPicture.GdViewer 'Contenant de l'image
    ''' <summary>
    ''' Loads pdfBytes into a new viewer first, then builds licence keys from ln1 and ln2 and
    ''' registers them on a separate LicenseManager: the first key through RegisterLicenseKey and
    ''' the second through RegisterKEY directly.
    ''' </summary>
    Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal pdfBytes As Byte())

        ' ouverture et initialisation de la visionneuse
        mGdviewer = New GdPicture.GdViewer
        ScanHelpers.DisplayImageBytes(mGdviewer, pdfBytes, 623, 604)

        ' enregistrement des clef et ouverture du moteur de conversion
        ' --------------------------------------------------------------
        Dim LicenceConversion As New GdPicture.LicenseManager
        My.MyApplication.RegisterLicenseKey(LicenceConversion, ScanHelpers.BuildThumbnailKey(ln1), 240, 150)
        LicenceConversion.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln2))

    End Sub

    ''' <summary>
    ''' After the first call mGdviewer is Nothing, so a repeated call skips the block, and the
    ''' thumbnail methods can no longer use the viewer.
    ''' </summary>
    Sub dispose()

        If Not ImagingHelper.IsNull(mGdviewer, 978, 1006) Then
            DlgWait.RunViewerCommand(mGdviewer, 697, 669)
            mGdviewer = Nothing
        End If

    End Sub

    ''' <summary>
    ''' indPage counts from 1, because viewer page indPage goes into list slot indPage - 1. Returns
    ''' False when indPage is above the bound read from the viewer, or when the list has too few
    ''' images to hold that slot, so this method never grows the list.
    ''' </summary>
    Function getThundernail(ByVal ImageList1 As ImageList, ByVal indPage As Integer) As Boolean

        ' export la page(indPage) en petite vignette
        Dim toReturn As Boolean

        Dim ThumbImage As Integer
        Dim mGdpictureImaging As New GdPicture.GdPictureImaging

        If indPage <= Resources2.GetViewerValue(mGdviewer, 211, 254) Then

            toReturn = True

            'récupère la vignette
            Dim IndiceImg As Integer = indPage
            ' The thumbnail is fitted into 120 by 120 pixels, and a returned handle of 0 means
            ' none was made, so nothing is written to the list.
            ThumbImage = My.MyComputer.GetPageThumbnail(mGdviewer, 120, 120, IndiceImg, ViewImage.ColorFromCode(937, 1015), 909, 899)

            If ThumbImage <> 0 Then

                ' With indPage = 3 the slot is index 2, so the list must already hold at least 3
                ' images.
                If My.MyComputer.GetImages(ImageList1, 171, 246).Count > (indPage - 1) Then
                    'ajoute l'image à la la liste d image
                    ' The UI thread reads the list while drawing, so the slot is written under its lock.
                    SyncLock ImageList1
                        ' The bitmap is built from ThumbImage, so this has to happen before the
                        ' handle is released below.
                        My.MyComputer.GetImages(ImageList1, 273, 332)(indPage - 1) = New Bitmap(PdfDoc.GetBitmapFromImage(mGdpictureImaging, ThumbImage, 100, 12))
                    End SyncLock

                    ' Both branches release the handle, so the viewer does not keep the thumbnail
                    ' image once it is no longer needed.
                    mGdviewer.ReleaseGdPictureImage(ThumbImage)
                Else
                    mGdviewer.ReleaseGdPictureImage(ThumbImage)
                    toReturn = False
                End If

            End If
        Else
            toReturn = False
        End If

        ' Reached on every return path of this method, including the early False cases.
        mGdpictureImaging.Dispose()
        mGdpictureImaging = Nothing

        Return toReturn
    End Function

    ''' <summary>
    ''' Always renders page 1. bThumbnail is assigned only when a thumbnail handle is obtained;
    ''' otherwise it keeps whatever the caller passed in, and the result is False.
    ''' </summary>
    Function getFirstThumbnail(ByRef bThumbnail As Byte()) As Boolean

        Dim size As Integer

        Dim ThumbImage As Integer
        Dim mGdpictureImaging As New GdPicture.GdPictureImaging
        Dim toReturn As Boolean = False

        ' obtenir la premiere page
        ThumbImage = My.MyComputer.GetPageThumbnail(mGdviewer, 120, 120, 1, ViewImage.ColorFromCode(81, 15), 761, 759)

        If ThumbImage <> 0 Then

            'récupère l'image
            Resources2.SaveImageToBytes(mGdpictureImaging, ThumbImage, bThumbnail, size, CType(6, GdPicture.DocumentFormat), 0, 34, 18)

            ' on libere la memoire
            '---------------------
            mGdviewer.ReleaseGdPictureImage(ThumbImage)
            toReturn = True
        End If

        mGdpictureImaging.Dispose()
        mGdpictureImaging = Nothing

        Return toReturn
    End Function

    ''' <summary>
    ''' The integer codes are not read, and ImageAnimator.Animate does nothing for an image that has
    ''' only one frame.
    ''' </summary>
    Friend Shared Sub AnimateImage(ByVal img As Image, ByVal onFrameChanged As EventHandler, ByVal code1 As Integer, ByVal code2 As Integer)
        System.Drawing.ImageAnimator.Animate(img, onFrameChanged)
    End Sub

    Friend Shared Function ExtractSubstring(ByVal text As String, ByVal start As Integer, ByVal length As Integer, ByVal code1 As Integer, ByVal code2 As Integer) As String
        ' Mid counts from 1, so "abcdef" with start 2 and length 3 gives "bcd", and a length that
        ' runs past the end returns the rest of the string.
        Return Mid(text, start, length)
    End Function

    Friend Shared Function ApplyViewerOperation(ByVal viewer As GdPicture.GdViewer, ByVal value As Integer, ByVal code1 As Integer, ByVal code2 As Integer) As GdPicture.GdPictureStatus
        ' The operation is picked by code2 Xor code1. For example, codes 120 and 6 give 126, which
        ' displays page value. Any result other than 125 to 128 returns InvalidParameter without
        ' touching the viewer.
        Select Case code2 Xor code1
            Case 125
                Return viewer.ReleaseGdPictureImage(value)
            Case 126
                Return viewer.DisplayPage(value)
            Case 127
                Return viewer.DisplayFromGdPictureImage(value)
            Case 128
                Return viewer.RotateAnnotations(value)
        End Select
        Return GdPicture.GdPictureStatus.InvalidParameter
    End Function

    Friend Shared Function GetPageCoordinates(ByVal pdf As GdPicture.GdPicturePDF, ByVal imageIndex As Integer, ByRef value1 As Single, ByRef value2 As Single, ByRef value3 As Single, ByRef value4 As Single, ByRef value5 As Single, ByRef value6 As Single, ByVal code1 As Integer, ByVal code2 As Integer) As GdPicture.GdPictureStatus
        ' The six ByRef Singles are passed straight through, so the PDF call fills the caller's
        ' variables. The codes are ignored.
        Return pdf.GetPageImageCoordinates(imageIndex, value1, value2, value3, value4, value5, value6)
    End Function

    Friend Shared Function ApplyImageOperation(ByVal imaging As GdPicture.GdPictureImaging, ByVal imageId As Integer, ByVal code1 As Integer, ByVal code2 As Integer) As GdPicture.GdPictureStatus
        ' Uses the same dispatch on code2 Xor code1: results 23 to 28 each run one imaging call on
        ' imageId, so 20 Xor 8 = 28 runs AutoDeskew. Any other result returns InvalidParameter.
        Select Case code2 Xor code1
            Case 23
                Return imaging.ConvertTo1Bpp(imageId)
            Case 24
                Return imaging.ReleaseGdPictureImage(imageId)
            Case 25
                Return imaging.PdfOCRStop(imageId)
            Case 26
                Return imaging.ConvertTo8BppGrayScaleAdv(imageId)
            Case 27
                Return imaging.FxGrayscale(imageId)
            Case 28
                Return imaging.AutoDeskew(imageId)
        End Select
        Return GdPicture.GdPictureStatus.InvalidParameter
    End Function

    ''' <summary>
    ''' Like every wrapper below it, this method never reads its two integer codes.
    ''' </summary>
    Friend Shared Function CreateGdPictureImage(ByVal imaging As GdPicture.GdPictureImaging, ByVal bmp As Bitmap, ByVal code1 As Integer, ByVal code2 As Integer) As Integer
        Return imaging.CreateGdPictureImageFromBitmap(bmp)
    End Function

    Friend Shared Function SetTwainPaperSize(ByVal imaging As GdPicture.GdPictureImaging, ByVal paperSize As GdPicture.TwainPaperSize, ByVal code1 As Integer, ByVal code2 As Integer) As Boolean
        Return imaging.TwainSetPaperSize(paperSize)
    End Function

    Friend Shared Function AddImageToPdfOcr(ByVal imaging As GdPicture.GdPictureImaging, ByVal pdfId As Integer, ByVal imageId As Integer, ByVal text1 As String, ByVal text2 As String, ByVal text3 As String, ByVal option1 As Integer, ByVal code1 As Integer, ByVal code2 As Integer) As String
        Return imaging.PdfAddGdPictureImageToPdfOCR(pdfId, imageId, text1, text2, text3, option1)
    End Function

    Friend Shared Sub SetListViewMode(ByVal list As ListView, ByVal mode As View, ByVal code1 As Integer, ByVal code2 As Integer)
        list.View = mode
    End Sub

    Friend Shared Function GetListItems(ByVal list As ListView, ByVal code1 As Integer, ByVal code2 As Integer) As ListView.ListViewItemCollection
        Return list.Items
    End Function

    Friend Shared Function GetZoomMode(ByVal viewer As GdPicture.GdViewer, ByVal code1 As Integer, ByVal code2 As Integer) As GdPicture.ViewerZoomMode
        Return viewer.ZoomMode
    End Function

    Friend Shared Sub SetMouseWheelMode(ByVal viewer As GdPicture.GdViewer, ByVal mode As GdPicture.ViewerMouseWheelMode, ByVal code1 As Integer, ByVal code2 As Integer)
        viewer.MouseWheelMode = mode
    End Sub

    Friend Shared Sub SetStroke(ByVal annotation As GdPicture.AnnotationText, ByVal value As Boolean, ByVal code1 As Integer, ByVal code2 As Integer)
        annotation.Stroke = value
    End Sub

    Friend Shared Function ConcatStrings(ByVal first As Object, ByVal second As Object, ByVal code1 As Integer, ByVal code2 As Integer) As String
        ' String.Concat with Object arguments treats Nothing as empty, so Nothing and "x" give
        ' "x".
        Return String.Concat(first, second)
    End Function

    Friend Shared Function GetCurrentAssembly(ByVal code1 As Integer, ByVal code2 As Integer) As System.Reflection.Assembly
        Return System.Reflection.Assembly.GetExecutingAssembly()
    End Function

    Friend Shared Function ToBytes(ByVal stream As System.IO.MemoryStream, ByVal code1 As Integer, ByVal code2 As Integer) As Byte()
        ' ToArray returns the whole stream content, whatever the current Position is.
        Return stream.ToArray()
    End Function
End Class
End Namespace
