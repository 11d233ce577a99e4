' Shows one scanned image in a GdPicture viewer hosted on a WinForms panel, and lets the user edit
' the image and annotate it. The image lives in two GdPictureImaging handles. nImageID is the
' working image that edits change. nImageIDClone is a copy that reset restores from. Most edit
' methods first call clonedImage, which limits the next imaging operation to the rectangle drawn
' in the viewer, or clears that limit when no rectangle exists. The annotation accessors act only
' on the viewer's selected text annotation: they skip the change or return False when the
' selection index is negative. getImage exports the viewer's document as TIFF bytes.
Imports GdPicture
Imports Imaging.Utilities

Namespace Projet2LibScan
Public Class ViewImage
    Inherits System.Windows.Forms.Panel
    ''' <summary>
    ''' WithEvents lets MonClick handle AnnotationSelected. The viewer exists only when the
    ''' constructor received image bytes.
    ''' </summary>
    Private WithEvents oGdViewer As GdPicture.GdViewer
    Private oGdImaging As GdPictureImaging
    ''' <summary>
    ''' Handle of the working image. Zero means none: release paths test it with &gt; 0 and
    ''' showImage tests it with &lt;&gt; 0.
    ''' </summary>
    Private nImageID As Integer
    ''' <summary>
    ''' Restore point taken at load. reset promotes it to the working image and then clones it
    ''' again, so repeated resets keep working.
    ''' </summary>
    Private nImageIDClone As Integer
    ''' <summary>
    ''' Only brightMore (+1) and brightLess (-1) change this counter. For example, two brightMore
    ''' calls and one brightLess call leave it at 1.
    ''' </summary>
    Private alphabt As Integer
    ''' <summary>
    ''' MonClick raises AnnotClick when the selection event finds a selected annotation, and
    ''' AnnotLeave when it finds none.
    ''' </summary>
    Public Event AnnotClick()
    Public Event AnnotLeave()
    ''' <summary>
    ''' The panel size is set first because initViewer copies Width and Height into the viewer. When
    ''' bImage is Nothing the constructor returns with the viewer and imaging objects still Nothing.
    ''' Almost every public method dereferences them, so callers must pass bytes.
    ''' </summary>
    Public Sub New(ByVal ln1 As String, ByVal ln2 As String, ByVal width As Integer, ByVal height As Integer, ByVal bImage() As Byte)
        MyBase.New()
        Me.Width = width
        Me.Height = height
        alphabt = 0
        If Not IsNothing(bImage) Then
            oGdViewer = New GdViewer
            oGdImaging = New GdPictureImaging
            Dim oLicenseManager As New LicenseManager()
            ' Registers keys built from ln1 and ln2 before any viewer or imaging call.
            oLicenseManager.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln1))
            oLicenseManager.RegisterKEY(ScanHelpers.BuildThumbnailKey(ln2))
            Controls.Add(oGdViewer)
            initViewer()
            Resources2.SetPreserveFrames(Me.oGdImaging, True, 475, 399)
            oGdImaging.GifOpenMultiFrameForWrite(True)
            ' The bytes are decoded into the working image and cloned right away, so reset can
            ' return to the image as it was loaded.
            Me.nImageID = oGdImaging.CreateGdPictureImageFromByteArray(bImage)
            Me.nImageIDClone = oGdImaging.CreateClonedGdPictureImage(Me.nImageID)
            Me.showImage()
        Else
            Return
        End If
    End Sub
    ''' <summary>
    ''' Releases both handles before disposing the imaging object that issued them. The &gt; 0
    ''' guards skip handles that were never created. The viewer is cleared before it is disposed.
    ''' </summary>
    Private Sub ViewImage_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not IsNothing(oGdImaging) Then
            If Me.nImageID > 0 Then
                Me.oGdImaging.ReleaseGdPictureImage(Me.nImageID)
            End If
            If Me.nImageIDClone > 0 Then
                Me.oGdImaging.ReleaseGdPictureImage(Me.nImageIDClone)
            End If
            oGdImaging.Dispose()
            oGdImaging = Nothing
        End If
        If (Not Me.oGdViewer Is Nothing) Then
            Me.oGdViewer.Clear()
            Me.oGdViewer.Dispose()
            oGdViewer = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Must run after the panel has its size, because the viewer's Size is taken from Me.Width and
    ''' Me.Height. The viewer starts in pan mode, with wheel zoom and fit-to-viewer zoom.
    ''' </summary>
    Private Sub initViewer()
        ' 
        ' oGdViewer
        ' 
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, True, 462, 499)
        ScanViewDoc.SetControlState(Me.oGdViewer, True, 125, 119)
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, False, 924, 943)
        Me.oGdViewer.AutoSize = False
        Me.oGdViewer.BackColor = System.Drawing.Color.Transparent
        Me.oGdViewer.BackgroundImage = Nothing
        Me.oGdViewer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, False, 732, 744)
        Me.oGdViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me.oGdViewer.DisplayQuality = GdPicture.DisplayQuality.DisplayQualityBicubicHQ
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, True, 700, 649)
        Me.oGdViewer.DocumentAlignment = GdPicture.ViewerDocumentAlignment.DocumentAlignmentMiddleCenter
        Me.oGdViewer.DocumentPosition = GdPicture.ViewerDocumentPosition.DocumentPositionMiddleCenter
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, True, 428, 410)
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, True, 588, 635)
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, False, 580, 636)
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, False, 304, 265)
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, False, 418, 408)
        Me.oGdViewer.ForeColor = System.Drawing.Color.Black
        Me.oGdViewer.Gamma = 1.0F
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, False, 418, 409)
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, False, 771, 831)
        Me.oGdViewer.Location = New System.Drawing.Point(0, 0)
        ScanHelpers.ApplyViewerFlag(Me.oGdViewer, False, 713, 756)
        Me.oGdViewer.MouseButtonForMouseMode = GdPicture.MouseButton.MouseButtonLeft
        ' Left-drag pans by default. setModeSelect and resetModeSelect switch between area
        ' selection and this pan mode.
        Me.oGdViewer.MouseMode = GdPicture.ViewerMouseMode.MouseModePan
        Me.oGdViewer.MouseWheelMode = GdPicture.ViewerMouseWheelMode.MouseWheelModeZoom
        Me.oGdViewer.Name = "oGdViewer"
        Me.oGdViewer.RectBorderColor = System.Drawing.Color.Black
        Me.oGdViewer.RectBorderSize = 1
        Me.oGdViewer.RectIsEditable = True
        Me.oGdViewer.ScrollBars = True
        Me.oGdViewer.ScrollLargeChange = CShort(50)
        Me.oGdViewer.ScrollSmallChange = CShort(1)
        Me.oGdViewer.SilentMode = False
        Me.oGdViewer.Size = New System.Drawing.Size(Me.Width, Me.Height)
        Me.oGdViewer.TabIndex = 6
        Me.oGdViewer.ZoomCenterAtMousePosition = False
        Me.oGdViewer.ZoomStep = 20
        Me.oGdViewer.ZoomMode = GdPicture.ViewerZoomMode.ZoomModeFitToViewer
        ' printWithoutSetup sets this back to False and never restores it.
        Me.oGdViewer.ForceTemporaryModeForPDF = True
        Me.oGdViewer.LockViewer = False
        Me.oGdViewer.RegionsAreEditable = False
    End Sub

    ''' <summary>
    ''' Displays the working image only when a handle exists. Edit and load methods do not always
    ''' redisplay, so callers use this afterwards.
    ''' </summary>
    Public Sub showImage()
        If Me.nImageID <> 0 Then
            Me.oGdViewer.DisplayFromGdPictureImage(Me.nImageID)
        End If
    End Sub

    ''' <summary>
    ''' Area selection lets the user draw the rectangle that crop and clonedImage detect through
    ''' IsRect. Any exception from the viewer becomes False.
    ''' </summary>
    Public Function setModeSelect() As Boolean
        Try
            Me.oGdViewer.MouseMode = GdPicture.ViewerMouseMode.MouseModeAreaSelection
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function setScrolls(ByVal visibleScroll As Boolean) As Boolean
        Try
            Me.oGdViewer.ScrollBars = visibleScroll
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
  
    Public Function resetModeSelect() As Boolean
        Try
            Me.oGdViewer.MouseMode = GdPicture.ViewerMouseMode.MouseModePan
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Call after the panel is resized so the viewer matches the panel's new size. The zoom mode
    ''' and factor are saved first and the mode is reapplied afterwards. Only in height-viewer mode
    ''' is the exact zoom factor also restored.
    ''' </summary>
    Public Sub setNewSize()
        Dim ModeZoom As GdPicture.ViewerZoomMode = Me.oGdViewer.ZoomMode
        Dim ffZoom As Double = Me.oGdViewer.Zoom
        Me.oGdViewer.Size = New System.Drawing.Size(Me.Width, Me.Height)
        Me.oGdViewer.ZoomMode = ModeZoom
        If ModeZoom = GdPicture.ViewerZoomMode.ZoomModeHeightViewer Then
            Me.oGdViewer.Zoom = ffZoom
        End If

    End Sub
    Public Sub resetShowDoc()
        DlgWait.RunViewerCommand(Me.oGdViewer, 360, 334)
    End Sub
    ''' <summary>
    ''' oButton is not used. The viewer applies its own zoom step, which initViewer set to 20.
    ''' </summary>
    Public Sub zoomIn(ByVal oButton As System.Windows.Forms.Button)
        Me.oGdViewer.ZoomIn()
    End Sub
    Public Sub zoomOUT()
        Me.oGdViewer.ZoomOut()
    End Sub
    ''' <summary>
    ''' A zoom of 1.0 means 100 percent.
    ''' </summary>
    Public Sub zoom100p100()
        Me.oGdViewer.Zoom = 1.0
    End Sub
    ''' <summary>
    ''' The current page is redisplayed so that the fit-to-viewer mode takes effect immediately.
    ''' </summary>
    Public Sub zoomBestFit()
        Me.oGdViewer.ZoomMode = GdPicture.ViewerZoomMode.ZoomModeFitToViewer
        Me.oGdViewer.DisplayPage(Me.oGdViewer.CurrentPage)
    End Sub
    Public Function getZoom() As Double
        Return Me.oGdViewer.Zoom
    End Function
    Public Sub setZoom(ByVal zoom As Double)
        Me.oGdViewer.Zoom = zoom
    End Sub
    ''' <summary>
    ''' Turns off the temporary PDF mode that initViewer enabled and leaves it off, sets the
    ''' document name through PdfDoc, then runs the viewer command. Any exception becomes False.
    ''' </summary>
    Public Function printWithoutSetup() As Boolean
        Try
            With Me.oGdViewer
                .ForceTemporaryModeForPDF = False
                PdfDoc.SetPrintDocumentName(Me.oGdViewer, "", 158, 166)
                DlgWait.RunViewerCommand(Me.oGdViewer, 821, 786)
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the result of the viewer's print dialog, owned by this panel. Exceptions become
    ''' False.
    ''' </summary>
    Public Function printWithSetup() As Boolean
        Try
            PdfDoc.SetPrintDocumentName(Me.oGdViewer, "", 979, 1003)
            Return Me.oGdViewer.PrintDialog(Me)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Replaces the working image with one built from the bitmap. The clone is untouched, so reset
    ''' still returns to the image given to the constructor. Nothing is displayed until showImage is
    ''' called. Creation errors are not caught.
    ''' </summary>
    Public Function loadBitmap(ByVal bmImage As System.Drawing.Bitmap) As Boolean
        If Me.nImageID > 0 Then Me.oGdImaging.ReleaseGdPictureImage(Me.nImageID)
        Me.nImageID = Me.oGdImaging.CreateGdPictureImageFromBitmap(bmImage)
        Return True
    End Function
    ''' <summary>
    ''' Same as loadBitmap, but takes the image from the clipboard.
    ''' </summary>
    Public Function loadClipBoard() As Boolean
        If Me.nImageID > 0 Then Me.oGdImaging.ReleaseGdPictureImage(Me.nImageID)
        Me.nImageID = Me.oGdImaging.CreateGdPictureImageFromClipboard()
        Return True
    End Function
    ''' <summary>
    ''' Both resolutions end up as the pixel width divided by the paper width that TryGetPaperSize
    ''' returns. For example, 1700 px over 8.5 gives 200. The value read from GetImageResolution is
    ''' replaced before use. A paper width of 0 makes the quotient infinite, and CInt then throws
    ''' OverflowException.
    ''' </summary>
    Public Function setSize() As Boolean
        Dim dblWidth As Double
        Dim dblHeight As Double
        ScanHelpers.TryGetPaperSize("Ϩಒ", dblWidth, dblHeight)
        Dim intHorz As Integer = oGdImaging.GetWidth(nImageID)
        Dim intVert As Integer = CInt(ImgDoc.GetImageResolution(Me.oGdImaging, Me.nImageID, 816, 847))
        intVert = CInt(intHorz / dblWidth)
        Me.oGdImaging.SetHorizontalResolution(Me.nImageID, intVert)
        Me.oGdImaging.SetVerticalResolution(Me.nImageID, intVert)
        Return True
    End Function
    ''' <summary>
    ''' Releases the working image, makes the clone the working image, then clones it again. For
    ''' example, after a rotation, reset brings back the loaded pixels and still keeps a restore
    ''' point. The viewer is not refreshed here.
    ''' </summary>
    Public Function reset() As Boolean
        Me.oGdImaging.ReleaseGdPictureImage(Me.nImageID)
        Me.nImageID = Me.nImageIDClone
        Me.nImageIDClone = Me.oGdImaging.CreateClonedGdPictureImage(Me.nImageID)
        Return True
    End Function
    ''' <summary>
    ''' Rotates the image, or only the selected rectangle, by 90 degrees and redisplays it. A
    ''' ThundernailDoc viewer operation with 90 is then applied before the redraw.
    ''' </summary>
    Public Sub rotateImg()
        clonedImage()
        oGdImaging.RotateFlip(nImageID, System.Drawing.RotateFlipType.Rotate90FlipNone)
        Me.oGdViewer.DisplayFromGdPictureImage(nImageID)
        ThundernailDoc.ApplyViewerOperation(Me.oGdViewer, 90, 338, 466)
        Me.oGdViewer.Redraw()

    End Sub
    ''' <summary>
    ''' Only 90, 180 and 270 rotate the pixels. Any other angle leaves the image unchanged but is
    ''' still passed to RotateAnnotations.
    ''' </summary>
    Public Sub rotateImg(ByVal angle As Integer)
        clonedImage()
        If angle = 90 Then
            oGdImaging.RotateFlip(nImageID, System.Drawing.RotateFlipType.Rotate90FlipNone)
        ElseIf angle = 180 Then
            oGdImaging.RotateFlip(nImageID, System.Drawing.RotateFlipType.Rotate180FlipNone)
        ElseIf angle = 270 Then
            oGdImaging.RotateFlip(nImageID, System.Drawing.RotateFlipType.Rotate270FlipNone)
        End If
        Me.oGdViewer.DisplayFromGdPictureImage(nImageID)
        Me.oGdViewer.RotateAnnotations(angle)
        Me.oGdViewer.Redraw()

    End Sub
    ''' <summary>
    ''' Sets or clears the region of interest, then applies the ThundernailDoc image operation to
    ''' the working image.
    ''' </summary>
    Public Function setBlackWhite1() As Boolean
        Try
            clonedImage()
            ThundernailDoc.ApplyImageOperation(Me.oGdImaging, nImageID, 606, 580)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' clonedImage is not called here, so the operation uses whatever region the last clonedImage
    ''' call set.
    ''' </summary>
    Public Function setBlackWhite2() As Boolean
        Try
            ThundernailDoc.ApplyImageOperation(Me.oGdImaging, nImageID, 737, 762)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Applies a +10 tone step through PdfDoc and increments alphabt. Exceptions become False and
    ''' leave alphabt unchanged.
    ''' </summary>
    Public Function brightMore() As Boolean
        Try
            clonedImage()
            PdfDoc.AdjustImageTone(Me.oGdImaging, nImageID, 10, 842, 825)
            alphabt += 1
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Mirrors brightMore with a -10 step and decrements alphabt.
    ''' </summary>
    Public Function brightLess() As Boolean
        Try
            clonedImage()
            PdfDoc.AdjustImageTone(Me.oGdImaging, nImageID, -10, 621, 542)
            alphabt -= 1
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Uses the same PdfDoc helper and step size as the brightness methods. Only the trailing
    ''' helper arguments differ.
    ''' </summary>
    Public Function contrastMore() As Boolean
        Try
            clonedImage()
            PdfDoc.AdjustImageTone(Me.oGdImaging, nImageID, 10, 966, 948)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function contrastLess() As Boolean
        Try
            clonedImage()
            PdfDoc.AdjustImageTone(Me.oGdImaging, nImageID, -10, 529, 611)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' annotationsRefresh runs first, then the viewer's document is saved as TIFF. The result comes
    ''' from the viewer, not directly from the imaging handle. Returns False and leaves bImg
    ''' untouched when no image is loaded.
    ''' </summary>
    Public Function getImage(ByRef bImg() As Byte) As Boolean
        annotationsRefresh()
        If Me.nImageID > 0 Then
            Dim myStream As New IO.MemoryStream
            Dim myBinaryReader As IO.BinaryReader
            Me.oGdViewer.SaveDocumentToTIFF(myStream, GdPicture.TiffCompression.TiffCompressionAUTO)
            ' This pre-sized array is replaced by the array that ReadBytes returns.
            ReDim bImg(CInt(myStream.Length - 1))
            myBinaryReader = New IO.BinaryReader(myStream)
            ' Saving leaves the stream at its end. Without rewinding, ReadBytes would return an
            ' empty array.
            myBinaryReader.BaseStream.Position = 0
            bImg = myBinaryReader.ReadBytes(CInt(myStream.Length))
            myBinaryReader.Close()
            myBinaryReader = Nothing
            myStream.Close()
            myStream.Dispose()
            myStream = Nothing
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Renders a 120 by 120 thumbnail of page 1 on a transparent background and encodes it as PNG
    ''' through Resources2. The temporary image is released through the viewer. Returns False and
    ''' leaves bThumbnail untouched when the viewer returns 0.
    ''' </summary>
    Public Function getFirstThumbnail(ByRef bThumbnail() As Byte) As Boolean
        Dim dataLength As Integer
        Dim boolRes As Boolean = False
        Dim id As Integer
        id = Me.oGdViewer.GetPageThumbnail(120, 120, 1, System.Drawing.Color.Transparent)
        If (id <> 0) Then
            Resources2.SaveImageToBytes(Me.oGdImaging, id, bThumbnail, dataLength, GdPicture.DocumentFormat.DocumentFormatPNG, 0, 275, 291)
            Me.oGdViewer.ReleaseGdPictureImage(id)
            boolRes = True
        End If

        Return boolRes
    End Function
    ''' <summary>
    ''' Works only when a rectangle is drawn. It crops the working image in place to the area that
    ''' GetViewArea reports. There is no redisplay here and the clone is not cropped.
    ''' </summary>
    Public Function crop() As Boolean
        If Me.oGdViewer.IsRect() Then
            Dim intLeft As Integer, intTop As Integer, intHeight As Integer, intWidth As Integer
            ScanHelpers.GetViewArea(Me.oGdViewer, intLeft, intTop, intWidth, intHeight, 844, 893)
            Me.oGdImaging.Crop(Me.nImageID, intLeft, intTop, intWidth, intHeight)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sets or clears the region of interest, then applies the ThundernailDoc image operation.
    ''' Exceptions become False.
    ''' </summary>
    Public Function deskew() As Boolean
        Try
            clonedImage()
            ThundernailDoc.ApplyImageOperation(Me.oGdImaging, Me.nImageID, 556, 560)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The event argument i is ignored. The selection index is read again: a value of 0 or more
    ''' raises AnnotClick, a negative value raises AnnotLeave.
    ''' </summary>
    Private Sub MonClick(ByVal i As Integer) Handles oGdViewer.AnnotationSelected
        Dim annotIdx As Integer = Me.oGdViewer.GetSelectedAnnotationIdx()
        If (annotIdx >= 0) Then
            RaiseEvent AnnotClick()
        Else
            RaiseEvent AnnotLeave()
        End If

    End Sub
    Public Function getAnnotationCount() As Integer

        Return Me.oGdViewer.GetAnnotationCount()
    End Function
    ''' <summary>
    ''' The background colour's alpha is replaced by opac, which FromArgb requires to be 0 to 255;
    ''' any other value throws, and the catch returns False. The new annotation is taken to be the
    ''' last index, count - 1, when its border thickness is applied.
    ''' </summary>
    Public Function newAnnotation(ByVal AnnotTest As String, ByVal oFont As System.Drawing.Font, ByVal oForeColor As System.Drawing.Color, ByVal oBackColor As System.Drawing.Color, ByVal opac As Integer, ByVal oBorderClolor As System.Drawing.Color, ByVal oBorderEpais As Integer) As Boolean
        Try
            Dim bakcolor As System.Drawing.Color
            bakcolor = System.Drawing.Color.FromArgb(opac, oBackColor.R, oBackColor.G, oBackColor.B)
            Me.oGdViewer.AddTextAnnotationInteractive(AnnotTest, oForeColor, oFont.Name, oFont.Style, oFont.Size, True, oBorderClolor, bakcolor, 1.0F, 0.0F)
            Me.setEpais(Me.oGdViewer.GetAnnotationCount() - 1, oBorderEpais)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Passes the viewer to ScanViewDoc.BurnViewerAnnotations.
    ''' </summary>
    Public Sub writeAnnotation()
        ScanViewDoc.BurnViewerAnnotations(Me.oGdViewer, True, 443, 438)
    End Sub
    Public Sub eraseAnnotation()
        Dim annotIdx As Integer = oGdViewer.GetSelectedAnnotationIdx()
        If annotIdx >= 0 Then oGdViewer.DeleteAnnotation(annotIdx)
    End Sub
    ''' <summary>
    ''' Sets each annotation's fore colour to a contrasting one, then back to its original, so the
    ''' stored value ends unchanged. getImage calls this before saving. With no annotations the
    ''' upper bound is -1 and the loop is skipped.
    ''' </summary>
    Public Sub annotationsRefresh()
        Dim i As Integer = 0
        Dim numberOfAnnotations As Integer
        Dim annotation As AnnotationText
        Dim lastColor As System.Drawing.Color
        numberOfAnnotations = oGdViewer.GetAnnotationCount() - 1
        While (i <= numberOfAnnotations)
            annotation = oGdViewer.GetAnnotation(i)
            lastColor = annotation.ForeColor
            If lastColor = Color.Black Then
                annotation.ForeColor = System.Drawing.Color.White
            Else
                annotation.ForeColor = System.Drawing.Color.Black
            End If
            annotation.ForeColor = lastColor
            i += 1
        End While
    End Sub
    ''' <summary>
    ''' Annotation Left and Top are treated as the centre, so half the size is subtracted, then the
    ''' result is scaled by resolution and zoom. For example, Left 2, Width 1, resolution 100 and
    ''' zoom 0.5 give oLeft (2 - 0.5) * 100 * 0.5 = 75 and oWidth 50. The outputs are untouched when
    ''' nothing is selected.
    ''' </summary>
    Public Function getAnnotationPos(ByRef oLeft As Integer, ByRef oTop As Integer, ByRef oWidth As Integer, ByRef oHeight As Integer) As Boolean
        Dim nAnnotation As Integer = oGdViewer.GetSelectedAnnotationIdx()
        If nAnnotation < 0 Then
            Return False
        End If
        Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)

        oLeft = CInt((text.Left - (text.Width / 2)) * Me.oGdViewer.HorizontalResolution * Me.oGdViewer.Zoom)
        oTop = CInt((text.Top - (text.Height / 2)) * Me.oGdViewer.VerticalResolution * Me.oGdViewer.Zoom)

        oWidth = CInt((text.Width * Me.oGdViewer.HorizontalResolution * Me.oGdViewer.Zoom))
        oHeight = CInt(text.Height * Me.oGdViewer.VerticalResolution * Me.oGdViewer.Zoom)
        Return True
    End Function
    Public Function getAnnotationForeColor(ByRef oColor As System.Drawing.Color) As Boolean
        Dim nAnnotation As Integer = oGdViewer.GetSelectedAnnotationIdx()

        If (nAnnotation >= 0) Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            oColor = text.ForeColor
            Return True
        Else
            Return False
        End If

    End Function
    Public Sub setAnnotationForeColor(ByVal oColor As System.Drawing.Color)
        Dim nAnnotation As Integer = Me.oGdViewer.GetSelectedAnnotationIdx()
        If nAnnotation >= 0 Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            text.ForeColor = oColor
        End If
    End Sub
    ''' <summary>
    ''' FromArgb with three components yields an opaque colour. The fill alpha is read separately by
    ''' getAnnotationBackOpac.
    ''' </summary>
    Public Function getAnnotationBackColor(ByRef oColor As System.Drawing.Color) As Boolean
        Dim nAnnotation As Integer = oGdViewer.GetSelectedAnnotationIdx()
        If (nAnnotation >= 0) Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            oColor = System.Drawing.Color.FromArgb(text.FillColor.R, text.FillColor.G, text.FillColor.B)
            Return True
        Else
            Return False
        End If

    End Function
    Public Function getAnnotationBackOpac(ByRef opac As Integer) As Boolean
        Dim nAnnotation As Integer = oGdViewer.GetSelectedAnnotationIdx()
        If nAnnotation >= 0 Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            opac = text.FillColor.A
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' opac becomes the fill alpha. A value outside 0 to 255 makes FromArgb throw, and this method
    ''' does not catch it.
    ''' </summary>
    Public Sub setAnnotationBackColor(ByVal opac As Integer, ByVal oColor As System.Drawing.Color)
        Dim nAnnotation As Integer = oGdViewer.GetSelectedAnnotationIdx()
        If nAnnotation >= 0 Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            text.FillColor = System.Drawing.Color.FromArgb(opac, oColor.R, oColor.G, oColor.B)
        End If

    End Sub
    Public Function getAnnotationFont(ByRef fontName As String, ByRef fontSize As Single, ByRef fontStyle As System.Drawing.FontStyle) As Boolean
        Dim nAnnotation As Integer = Me.oGdViewer.GetSelectedAnnotationIdx()
        If (nAnnotation >= 0) Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            fontName = text.FontName
            fontSize = text.FontSize
            fontStyle = text.FontStyle
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub setAnnotationBordColor(ByVal oColor As System.Drawing.Color)
        Dim nAnnotation As Integer = Me.oGdViewer.GetSelectedAnnotationIdx()
        If nAnnotation >= 0 Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            text.StrokeColor = oColor
        End If
    End Sub
    Public Function getAnnotationBordColor(ByRef oColor As System.Drawing.Color) As Boolean
        Dim nAnnotation As Integer = Me.oGdViewer.GetSelectedAnnotationIdx()
        If (nAnnotation >= 0) Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            oColor = text.StrokeColor
            Return True
        Else
            Return False
        End If

    End Function
    Public Sub setAnnotationBordEpais(ByVal epais As Integer)
        Dim i As Integer = Me.oGdViewer.GetSelectedAnnotationIdx()
        Me.setEpais(i, epais)
    End Sub
    ''' <summary>
    ''' A negative index is ignored. A thickness above 0 turns the stroke on; 0 or less turns it
    ''' off. BorderWidth is stored as the thickness times 0.01, so 5 becomes 0.05.
    ''' </summary>
    Private Sub setEpais(ByVal index As Integer, ByVal valEpais As Integer)
        If index >= 0 Then
            Dim myText As AnnotationText = oGdViewer.GetAnnotation(index)
            If (valEpais > 0) Then
                ThundernailDoc.SetStroke(myText, True, 662, 741)
            Else
                ThundernailDoc.SetStroke(myText, False, 805, 854)
            End If
            Dim epais As Single = CSng(valEpais * 0.01)
            myText.BorderWidth = epais
        End If
    End Sub
    ''' <summary>
    ''' Reverses setEpais: 0.05 / 0.01 gives 5. CInt rounds to the nearest integer, so
    ''' floating-point error does not shift the result by one.
    ''' </summary>
    Public Function getAnnotationBordEpais(ByRef epais As Integer) As Boolean
        Dim i As Integer = Me.oGdViewer.GetSelectedAnnotationIdx()
        If (i >= 0) Then
            Dim myText As AnnotationText = oGdViewer.GetAnnotation(i)
            Dim myEpais As Single = CSng(myText.BorderWidth / 0.01)
            epais = CInt(myEpais)
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub setAnnotationFont(ByVal fontName As String, ByVal fontSize As Single, ByVal fontStyle As System.Drawing.FontStyle)
        Dim nAnnotation As Integer = Me.oGdViewer.GetSelectedAnnotationIdx()
        If nAnnotation >= 0 Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            text.FontName = fontName
            text.FontSize = fontSize
            text.FontStyle = fontStyle
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other getters, this one clears the output to an empty string when nothing is
    ''' selected.
    ''' </summary>
    Public Function getAnnotationText(ByRef oText As String) As Boolean
        Dim nAnnotation As Integer = Me.oGdViewer.GetSelectedAnnotationIdx()
        If nAnnotation >= 0 Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            oText = text.Text
            Return True
        Else
            oText = ""
            Return False
        End If
    End Function
    Public Sub setAnnotationText(ByVal oText As String)
        Dim nAnnotation As Integer = Me.oGdViewer.GetSelectedAnnotationIdx()
        If nAnnotation >= 0 Then
            Dim text As AnnotationText = Me.oGdViewer.GetAnnotation(nAnnotation)
            text.Text = oText
        End If
    End Sub
    ''' <summary>
    ''' Callers treat a negative result as no selection, as every method in this class does.
    ''' </summary>
    Public Function getAnnotationSelId() As Integer
        Return Me.oGdViewer.GetSelectedAnnotationIdx()
    End Function
    ''' <summary>
    ''' Makes the next imaging operation act only on the rectangle drawn in the viewer, using the
    ''' bounds from GetViewArea. When no rectangle is drawn it resets the region so the whole image
    ''' is affected.
    ''' </summary>
    Private Sub clonedImage()
        If Me.oGdViewer.IsRect() Then
            Dim intLeft As Integer, intTop As Integer, intHeight As Integer, intWidth As Integer
            ScanHelpers.GetViewArea(Me.oGdViewer, intLeft, intTop, intWidth, intHeight, 110, 95)
            Me.oGdImaging.SetROI(intLeft, intTop, intWidth, intHeight)
        Else
            Me.oGdImaging.ResetROI()
        End If
    End Sub
End Class
End Namespace
