' Stand-in for GdPicture's viewer control, which can't be had here: only the members 008 calls.
' It shows the current page of an image (every page of a multi-page TIFF) or of a PDF (rendered
' by PdfPages) at the zoom mode asked, scrolls with the wheel into the next or previous page,
' draws regions and text notes, searches PDF text, makes thumbnails and prints through
' System.Drawing.Printing. It raises PageDisplayed, PageChanged, AnnotationSelected and the
' Control's own mouse events. The appearance and behaviour settings are kept and do nothing.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms

Namespace GdPicture

    Public Class AnnotationText
        Inherits Annotation
        Public Property Text As String
        Public Property ForeColor As Color
        Public Property FillColor As Color
        Public Property StrokeColor As Color
        Public Property Stroke As Boolean
        Public Property BorderWidth As Single
        Public Property FontName As String
        Public Property FontSize As Single
        Public Property FontStyle As FontStyle
    End Class

    ''' <summary>A thumbnail held as an image id. Taken as an Image it gives a copy and releases the id;
    ''' taken as an Integer it gives the id, which the caller releases.</summary>
    Public Class PageThumbnail
        Private ReadOnly id As Integer

        Friend Sub New(ByVal id As Integer)
            Me.id = id
        End Sub

        Public Shared Widening Operator CType(ByVal t As PageThumbnail) As Integer
            Return t.id
        End Operator

        Public Shared Widening Operator CType(ByVal t As PageThumbnail) As Image
            If t.id = 0 Then Return Nothing
            Dim copy = ImageStore.Copy(ImageStore.Get(t.id))
            ImageStore.Release(t.id)
            Return copy
        End Operator
    End Class

    ''' <summary>A note's place in inches: Left and Top are its centre.</summary>
    Public Class Annotation
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
    End Class

    ''' <summary>Licence keys: the stand-in validates none, and works without them.</summary>
    Public Class LicenseManager
        ''' <summary>
        ''' The key argument is ignored and every call returns False, whereas GdPicture returns True
        ''' when it accepts a valid key.
        ''' </summary>
        Public Function RegisterKEY(ByVal key As String) As Boolean
            Return False
        End Function
    End Class

    Public Class GdViewer
        Inherits Control

        Public Event PageDisplayed()
        Public Event PageChanged()
        Public Event AnnotationSelected(ByVal index As Integer)

        Private images As List(Of Bitmap)
        Private pdf As PdfPages
        Private pdfDoc As GdPicturePDF
        Private shownId As Integer
        Private ReadOnly rendered As New Dictionary(Of Integer, Bitmap)
        Private page As Integer
        Private mode As ViewerZoomMode = ViewerZoomMode.ZoomModeWidthViewer
        Private customZoom As Double = 1
        Private scroll As Point
        Private rect As Rectangle = Rectangle.Empty
        Private ReadOnly regions As New List(Of Tuple(Of String, Rectangle, Color, Integer, Color))
        Private ReadOnly notes As New List(Of AnnotationText)
        Private selectedNote As Integer = -1
        Private printName As String = ""
        Private Const PdfDpi As Single = 96

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

#Region "Settings kept with no effect"
        Public Property AllowDropFile As Boolean
        Public Property AnimateGIF As Boolean
        Public Property ContinuousViewMode As Boolean
        Public Property DisplayQuality As DisplayQuality
        Public Property DisplayQualityAuto As Boolean
        Public Property DocumentAlignment As ViewerDocumentAlignment
        Public Property DocumentPosition As ViewerDocumentPosition
        Public Property EnableMenu As Boolean
        Public Property EnableMouseWheel As Boolean = True
        Public Property EnableICM As Boolean
        Public Property EnabledProgressBar As Boolean
        Public Property ForceScrollBars As Boolean
        Public Property ForceTemporaryModeForImage As Boolean
        Public Property ForceTemporaryModeForPDF As Boolean
        Public Property Gamma As Single = 1
        Public Property IgnoreDocumentResolution As Boolean
        Public Property KeepDocumentPosition As Boolean
        Public Property LockViewer As Boolean
        Public Property MouseButtonForMouseMode As MouseButton
        Public Property MouseMode As ViewerMouseMode
        Public Property MouseWheelMode As ViewerMouseWheelMode
        Public Property OptimizeDrawingSpeed As Boolean
        Public Property PdfDisplayFormField As Boolean
        Public Property RectBorderColor As Color
        Public Property RectBorderSize As Integer
        Public Property RectIsEditable As Boolean
        Public Property RegionsAreEditable As Boolean
        Public Property ScrollBars As Boolean
        Public Property ScrollLargeChange As Short
        Public Property ScrollSmallChange As Short
        Public Property SilentMode As Boolean
        Public Property ZoomCenterAtMousePosition As Boolean
        Public Property ZoomStep As Integer = 20

        Public Sub PrintSetAutoRotation(ByVal value As Boolean)
        End Sub

        Public Sub PrintSetShowPrintingProgress(ByVal value As Boolean)
        End Sub
#End Region

#Region "Documents and pages"
        Private Function ShowFirst(ByVal first As Integer) As GdPictureStatus
            page = 0
            scroll = Point.Empty
            If PageCount = 0 Then Invalidate() : Return GdPictureStatus.UnsupportedFormat
            Return DisplayPage(first)
        End Function

        Private Sub Forget()
            For Each b In rendered.Values
                b.Dispose()
            Next
            rendered.Clear()
            If pdf IsNot Nothing AndAlso pdfDoc Is Nothing Then pdf.Dispose()
            If images IsNot Nothing Then images.ForEach(Sub(b) b.Dispose())
            pdf = Nothing : pdfDoc = Nothing : images = Nothing : shownId = 0
            regions.Clear() : notes.Clear() : rect = Rectangle.Empty
        End Sub

        Public Function DisplayFromByteArray(ByVal data() As Byte) As GdPictureStatus
            Forget()
            Try
                If PdfPages.IsPdf(data) Then pdf = New PdfPages(data) Else images = ImageStore.LoadPages(data)
            Catch ex As Exception
                Return GdPictureStatus.UnsupportedFormat
            End Try
            Return ShowFirst(1)
        End Function

        Public Function DisplayFromFile(ByVal path As String) As GdPictureStatus
            If Not File.Exists(path) Then Return GdPictureStatus.FileNotFound
            Return DisplayFromByteArray(File.ReadAllBytes(path))
        End Function

        Public Function DisplayFromGdPictureImage(ByVal id As Integer) As GdPictureStatus
            Dim p = ImageStore.Pages(id)
            If p Is Nothing Then Return GdPictureStatus.InvalidParameter
            Forget()
            images = p.Select(Function(b) ImageStore.Copy(b)).ToList()
            shownId = id
            Return ShowFirst(1)
        End Function

        ''' <summary>Shows the document, with its edits as they are made (its pages are read through Pages).</summary>
        Public Function DisplayFromGdPicturePDF(ByVal doc As GdPicturePDF) As GdPictureStatus
            Forget()
            pdfDoc = doc
            Return ShowFirst(1)
        End Function

        ''' <summary>The pages shown: those of an edited document as they stand now (an edit drops its reader).</summary>
        Private Function Pages() As PdfPages
            If pdfDoc IsNot Nothing AndAlso pdfDoc.Reader() IsNot pdf Then
                For Each b In rendered.Values
                    b.Dispose()
                Next
                rendered.Clear()
                pdf = pdfDoc.Reader()
            End If
            Return pdf
        End Function

        Public ReadOnly Property PageCount As Integer
            Get
                If images IsNot Nothing Then Return images.Count
                If Pages() IsNot Nothing Then Return Pages().Count
                Return 0
            End Get
        End Property

        Public ReadOnly Property CurrentPage As Integer
            Get
                Return page
            End Get
        End Property

        Private Function PageImage(ByVal n As Integer) As Bitmap
            If n < 1 OrElse n > PageCount Then Return Nothing
            If images IsNot Nothing Then Return images(n - 1)
            If Not rendered.ContainsKey(n) Then rendered(n) = Pages().Render(n, PdfDpi)
            Return rendered(n)
        End Function

        Public ReadOnly Property PageWidth As Integer
            Get
                Dim b = PageImage(page)
                Return If(b Is Nothing, 0, b.Width)
            End Get
        End Property

        Public ReadOnly Property PageHeight As Integer
            Get
                Dim b = PageImage(page)
                Return If(b Is Nothing, 0, b.Height)
            End Get
        End Property

        Public ReadOnly Property HorizontalResolution As Single
            Get
                Dim b = PageImage(page)
                Return If(b Is Nothing, 96, b.HorizontalResolution)
            End Get
        End Property

        Public ReadOnly Property VerticalResolution As Single
            Get
                Dim b = PageImage(page)
                Return If(b Is Nothing, 96, b.VerticalResolution)
            End Get
        End Property

        Public Function DisplayPage(ByVal n As Integer) As GdPictureStatus
            If n < 1 OrElse n > PageCount Then Return GdPictureStatus.InvalidParameter
            ' Showing the first page of a new document is no change of page.
            Dim changed = page <> 0 AndAlso n <> page
            page = n
            If changed Then scroll = Point.Empty : rect = Rectangle.Empty
            Invalidate()
            If changed Then RaiseEvent PageChanged()
            RaiseEvent PageDisplayed()
            Return GdPictureStatus.OK
        End Function

        Public Function DisplayFirstPage() As GdPictureStatus
            Return DisplayPage(1)
        End Function

        Public Function DisplayLastPage() As GdPictureStatus
            Return DisplayPage(PageCount)
        End Function

        Public Function DisplayNextPage() As GdPictureStatus
            Return DisplayPage(page + 1)
        End Function

        Public Function DisplayPreviousPage() As GdPictureStatus
            Return DisplayPage(page - 1)
        End Function

        Public Sub Redraw()
            If pdfDoc IsNot Nothing Then
                Dim doc = pdfDoc, keep = page
                Forget()
                pdfDoc = doc
                ShowFirst(Math.Max(1, Math.Min(keep, PageCount)))
            Else
                Invalidate()
            End If
        End Sub

        Public Sub Clear()
            Forget()
            page = 0
            Invalidate()
        End Sub

        Public Sub Close()
            Clear()
        End Sub

        Public Function CloseDocument() As GdPictureStatus
            Clear()
            Return GdPictureStatus.OK
        End Function

        ''' <summary>Turns the shown page (of an image; a PDF page is turned with RotatePage).</summary>
        Public Function Rotate(ByVal kind As RotateFlipType) As GdPictureStatus
            Dim b = PageImage(page)
            If b Is Nothing Then Return GdPictureStatus.InvalidParameter
            b.RotateFlip(kind)
            ' The image shown is the program's own: turning the view turns it too.
            Dim src = If(shownId = 0, Nothing, ImageStore.Pages(shownId))
            If src IsNot Nothing AndAlso page <= src.Count Then src(page - 1).RotateFlip(kind)
            Invalidate()
            Return GdPictureStatus.OK
        End Function
#End Region

#Region "Zoom and drawing"
        Public Property ZoomMode As ViewerZoomMode
            Get
                Return mode
            End Get
            Set(ByVal value As ViewerZoomMode)
                mode = value
                Invalidate()
            End Set
        End Property

        ''' <summary>1 is 100 percent; setting it switches to the custom mode.</summary>
        Public Property Zoom As Double
            Get
                Dim b = PageImage(page)
                If b Is Nothing OrElse Width < 1 OrElse Height < 1 Then Return customZoom
                Select Case mode
                    Case ViewerZoomMode.ZoomModeFitToViewer : Return Math.Min(Width / b.Width, Height / b.Height)
                    Case ViewerZoomMode.ZoomModeWidthViewer : Return Width / b.Width
                    Case ViewerZoomMode.ZoomModeHeightViewer : Return Height / b.Height
                    Case ViewerZoomMode.ZoomMode100 : Return 1
                End Select
                Return customZoom
            End Get
            Set(ByVal value As Double)
                customZoom = Math.Max(0.001, value)
                mode = ViewerZoomMode.ZoomModeCustom
                Invalidate()
            End Set
        End Property

        Public Sub ZoomIn()
            Zoom = Zoom * (1 + ZoomStep / 100.0)
        End Sub

        Public Sub ZoomOut()
            Zoom = Zoom / (1 + ZoomStep / 100.0)
        End Sub

        Private Function Origin() As PointF
            Dim b = PageImage(page)
            Dim z = Zoom
            Return New PointF(CSng(Math.Max(0, (Width - b.Width * z) / 2) - scroll.X), CSng(Math.Max(0, (Height - b.Height * z) / 2) - scroll.Y))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim b = PageImage(page)
            If b Is Nothing Then Return
            Dim z = CSng(Zoom), o = Origin()
            e.Graphics.DrawImage(b, o.X, o.Y, b.Width * z, b.Height * z)
            Dim toScreen = Function(r As Rectangle) New RectangleF(o.X + r.X * z, o.Y + r.Y * z, r.Width * z, r.Height * z)
            For Each r In regions
                Using fill As New SolidBrush(Color.FromArgb(96, r.Item3)), pen As New Pen(r.Item5, r.Item4)
                    Dim s = toScreen(r.Item2)
                    e.Graphics.FillRectangle(fill, s)
                    If r.Item4 > 0 Then e.Graphics.DrawRectangle(pen, s.X, s.Y, s.Width, s.Height)
                End Using
            Next
            If Not rect.IsEmpty Then
                Dim s = toScreen(rect)
                e.Graphics.DrawRectangle(Pens.Black, s.X, s.Y, s.Width, s.Height)
            End If
            For Each n In notes
                Using f As New Font(If(n.FontName, "Arial"), Math.Max(1, n.FontSize * z), n.FontStyle), fill As New SolidBrush(n.FillColor), fore As New SolidBrush(n.ForeColor)
                    Dim s = New RectangleF(o.X + (n.Left - n.Width / 2) * HorizontalResolution * z, o.Y + (n.Top - n.Height / 2) * VerticalResolution * z, n.Width * HorizontalResolution * z, n.Height * VerticalResolution * z)
                    e.Graphics.FillRectangle(fill, s)
                    e.Graphics.DrawString(n.Text, f, fore, s)
                End Using
            Next
        End Sub

        ''' <summary>Scrolls the page, and past its end goes on to the next or previous page.</summary>
        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Dim b = PageImage(page)
            If b Is Nothing OrElse Not EnableMouseWheel Then Return
            If MouseWheelMode = ViewerMouseWheelMode.MouseWheelModeZoom Then
                If e.Delta > 0 Then ZoomIn() Else ZoomOut()
                Return
            End If
            Dim room = CInt(b.Height * Zoom) - Height
            Dim y = scroll.Y - e.Delta
            If y > room AndAlso scroll.Y >= room AndAlso page < PageCount Then
                DisplayNextPage()
            ElseIf y < 0 AndAlso scroll.Y <= 0 AndAlso page > 1 Then
                DisplayPreviousPage()
            Else
                scroll.Y = Math.Max(0, Math.Min(Math.Max(0, room), y))
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim o = Origin(), z = Zoom
            Dim hit = notes.FindIndex(Function(n) New RectangleF(CSng((n.Left - n.Width / 2) * HorizontalResolution), CSng((n.Top - n.Height / 2) * VerticalResolution), n.Width * HorizontalResolution, n.Height * VerticalResolution).Contains(CSng((e.X - o.X) / z), CSng((e.Y - o.Y) / z)))
            If hit <> selectedNote Then selectedNote = hit : RaiseEvent AnnotationSelected(hit)
        End Sub

        ''' <summary>The part of the page in view, in page pixels.</summary>
        Public Sub GetDisplayedArea(ByRef left As Integer, ByRef top As Integer, ByRef width As Integer, ByRef height As Integer)
            Dim z = Zoom
            left = CInt(scroll.X / z) : top = CInt(scroll.Y / z)
            width = CInt(Me.Width / z) : height = CInt(Me.Height / z)
        End Sub

        Public Sub CenterOnRect()
            If rect.IsEmpty Then Return
            Dim z = Zoom
            scroll = New Point(Math.Max(0, CInt((rect.X + rect.Width / 2) * z - Width / 2)), Math.Max(0, CInt((rect.Y + rect.Height / 2) * z - Height / 2)))
            Invalidate()
        End Sub
#End Region

#Region "Search and regions"
        Private Function Pixels(ByVal inches As RectangleF) As Rectangle
            Dim dpi = If(images Is Nothing, PdfDpi, HorizontalResolution)
            Return Rectangle.Round(New RectangleF(inches.X * dpi, inches.Y * dpi, inches.Width * dpi, inches.Height * dpi))
        End Function

        ''' <summary>Finds the occurrence-th match on the current page and selects it as the rectangle.</summary>
        Public Function PdfSearchText(ByVal text As String, ByVal occurrence As Integer, ByVal caseSensitive As Boolean) As Boolean
            If Pages() Is Nothing Then Return False
            Dim found = Pages().Find(page, text, occurrence, caseSensitive)
            If Not found.HasValue Then Return False
            rect = Pixels(found.Value)
            Return True
        End Function

        ''' <summary>Finds the occurrence-th match on a page; the place is in inches from the top left.</summary>
        Public Function PdfSearchText(ByVal pageNo As Integer, ByVal text As String, ByVal occurrence As Integer, ByVal caseSensitive As Boolean, ByRef left As Single, ByRef top As Single, ByRef width As Single, ByRef height As Single) As Boolean
            If Pages() Is Nothing Then Return False
            Dim found = Pages().Find(pageNo, text, occurrence, caseSensitive)
            If Not found.HasValue Then Return False
            left = found.Value.X : top = found.Value.Y : width = found.Value.Width : height = found.Value.Height
            Return True
        End Function

        Public Function GetPageTextArea(ByVal pageNo As Integer, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single) As String
            If Pages() Is Nothing OrElse pageNo < 1 OrElse pageNo > PageCount Then Return ""
            Return Pages().TextIn(pageNo, New RectangleF(left, top, width, height))
        End Function

        Public Sub GetRectCoordinatesOnDocument(ByRef left As Integer, ByRef top As Integer, ByRef width As Integer, ByRef height As Integer)
            left = rect.X : top = rect.Y : width = rect.Width : height = rect.Height
        End Sub

        Public Function IsRect() As Boolean
            Return Not rect.IsEmpty
        End Function

        Public Sub ClearRect()
            rect = Rectangle.Empty
            Invalidate()
        End Sub

        Public Function ARGB(ByVal a As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Color
            Return Color.FromArgb(a, r, g, b)
        End Function

        ''' <summary>A coloured area in page pixels; returns its index.</summary>
        Public Function AddRegion(ByVal name As String, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer, ByVal mix As ForegroundMixMode, ByVal color As Color) As Integer
            ' The mix argument is ignored: OnPaint fills every region with its colour at a fixed
            ' alpha of 96, whereas GdPicture uses the ForegroundMixMode to choose how the region's
            ' colour is combined with the page.
            regions.Add(Tuple.Create(name, New Rectangle(left, top, width, height), color, 0, color))
            Invalidate()
            Return regions.Count - 1
        End Function

        Public Function AddRegionInches(ByVal name As String, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single, ByVal mix As ForegroundMixMode, ByVal color As Color) As Integer
            Dim r = Pixels(New RectangleF(left, top, width, height))
            Return AddRegion(name, r.X, r.Y, r.Width, r.Height, mix, color)
        End Function

        Public Sub SetRegionBorderWidth(ByVal index As Integer, ByVal width As Integer)
            Dim r = regions(index)
            regions(index) = Tuple.Create(r.Item1, r.Item2, r.Item3, width, r.Item5)
            Invalidate()
        End Sub

        Public Sub SetRegionBorderColor(ByVal index As Integer, ByVal color As Color)
            Dim r = regions(index)
            regions(index) = Tuple.Create(r.Item1, r.Item2, r.Item3, r.Item4, color)
            Invalidate()
        End Sub

        Public Sub RemoveRegionByName(ByVal name As String)
            regions.RemoveAll(Function(r) r.Item1 = name)
            Invalidate()
        End Sub

        Public Sub RemoveAllRegions()
            regions.Clear()
            Invalidate()
        End Sub
#End Region

#Region "Thumbnails and images"
        ''' <summary>Page n fitted into w x h on a canvas of the given colour, as a new image id.</summary>
        Public Function GetPageThumbnailAsGdPictureImage(ByVal w As Integer, ByVal h As Integer, ByVal n As Integer, ByVal back As Color) As Integer
            If n < 1 OrElse n > PageCount Then Return 0
            If Pages() IsNot Nothing Then
                ' Rendered at the resolution that fills the box, for a sharp thumbnail.
                Dim size = Pages().SizeInches(n)
                Using b = Pages().Render(n, CSng(Math.Max(1, Math.Min(w / size.Width, h / size.Height))))
                    Return ImageStore.Add(ImageStore.Thumbnail(b, w, h, back))
                End Using
            End If
            Return ImageStore.Add(ImageStore.Thumbnail(PageImage(n), w, h, back))
        End Function

        Public Function GetPageThumbnailEx(ByVal w As Integer, ByVal h As Integer, ByVal n As Integer, ByVal back As Color) As Integer
            Return GetPageThumbnailAsGdPictureImage(w, h, n, back)
        End Function

        ''' <summary>008 takes this thumbnail both as an Image and as an image id: it converts to either.</summary>
        Public Function GetPageThumbnail(ByVal w As Integer, ByVal h As Integer, ByVal n As Integer, ByVal back As Color) As PageThumbnail
            Return New PageThumbnail(GetPageThumbnailAsGdPictureImage(w, h, n, back))
        End Function

        Public Function ReleaseGdPictureImage(ByVal id As Integer) As GdPictureStatus
            Return ImageStore.Release(id)
        End Function

        Public Function SaveDocumentToTIFF(ByVal stream As Stream, ByVal compression As TiffCompression) As GdPictureStatus
            If PageCount = 0 Then Return GdPictureStatus.GenericError
            ImageStore.Encode(Enumerable.Range(1, PageCount).Select(Function(n) Burnt(n)).ToList(), stream, DocumentFormat.DocumentFormatTIFF, 0)
            Return GdPictureStatus.OK
        End Function
#End Region

#Region "Notes"
        Public Function AddTextAnnotationInteractive(ByVal text As String, ByVal fore As Color, ByVal fontName As String, ByVal style As FontStyle, ByVal size As Single, ByVal stroke As Boolean, ByVal border As Color, ByVal back As Color, ByVal width As Single, ByVal height As Single) As GdPictureStatus
            Dim area As Integer = 0, t As Integer = 0, w As Integer = 0, h As Integer = 0
            GetDisplayedArea(area, t, w, h)
            notes.Add(New AnnotationText With {.Text = text, .ForeColor = fore, .FontName = fontName, .FontStyle = style, .FontSize = size, .Stroke = stroke, .StrokeColor = border, .FillColor = back,
                .Width = If(width > 0, width, 1), .Height = If(height > 0, height, 0.5F), .Left = (area + w / 2.0F) / HorizontalResolution, .Top = (t + h / 2.0F) / VerticalResolution})
            selectedNote = notes.Count - 1
            Invalidate()
            RaiseEvent AnnotationSelected(selectedNote)
            Return GdPictureStatus.OK
        End Function

        Public Function GetAnnotationCount() As Integer
            Return notes.Count
        End Function

        Public Function GetAnnotation(ByVal index As Integer) As AnnotationText
            Return notes(index)
        End Function

        Public Function GetSelectedAnnotationIdx() As Integer
            Return selectedNote
        End Function

        Public Function DeleteAnnotation(ByVal index As Integer) As GdPictureStatus
            notes.RemoveAt(index)
            selectedNote = -1
            Invalidate()
            Return GdPictureStatus.OK
        End Function

        ''' <summary>Turns the notes' places with a page turned clockwise by the angle.</summary>
        Public Function RotateAnnotations(ByVal angle As Integer) As GdPictureStatus
            Dim b = PageImage(page)
            If b Is Nothing Then Return GdPictureStatus.InvalidParameter
            For k As Integer = 1 To ((angle \ 90) Mod 4 + 4) Mod 4
                ' After a quarter turn the page is as wide as it was high (b is already turned).
                For Each n In notes
                    Dim l = n.Left
                    n.Left = b.Width / HorizontalResolution - n.Top : n.Top = l
                    Dim w = n.Width : n.Width = n.Height : n.Height = w
                Next
            Next
            Invalidate()
            Return GdPictureStatus.OK
        End Function

        ''' <summary>The page with its notes drawn in.</summary>
        Private Function Burnt(ByVal n As Integer) As Bitmap
            Dim b = ImageStore.Copy(PageImage(n))
            If n = page Then
                Using g = Graphics.FromImage(b)
                    For Each a In notes
                        Dim s = New RectangleF((a.Left - a.Width / 2) * b.HorizontalResolution, (a.Top - a.Height / 2) * b.VerticalResolution, a.Width * b.HorizontalResolution, a.Height * b.VerticalResolution)
                        Using f As New Font(If(a.FontName, "Arial"), Math.Max(1, a.FontSize), a.FontStyle), fill As New SolidBrush(a.FillColor), fore As New SolidBrush(a.ForeColor)
                            g.FillRectangle(fill, s)
                            g.DrawString(a.Text, f, fore, s)
                        End Using
                    Next
                End Using
            End If
            Return b
        End Function

        Public Function BurnAnnotationsToPage(ByVal withoutRotation As Boolean) As GdPictureStatus
            If PageImage(page) Is Nothing Then Return GdPictureStatus.InvalidParameter
            Dim b = Burnt(page)
            If images Is Nothing Then
                rendered(page).Dispose() : rendered(page) = b
            Else
                images(page - 1).Dispose() : images(page - 1) = b
            End If
            notes.Clear()
            selectedNote = -1
            Invalidate()
            Return GdPictureStatus.OK
        End Function
#End Region

#Region "Printing"
        Public Sub PrintSetDocumentName(ByVal name As String)
            printName = name
        End Sub

        Private Function NewPrintDocument() As PrintDocument
            Dim doc As New PrintDocument With {.DocumentName = printName}
            Dim n As Integer = 0
            AddHandler doc.PrintPage, Sub(s, e)
                                          n += 1
                                          Dim b = PageImage(n)
                                          Dim r As Double = Math.Min(e.MarginBounds.Width / b.Width, e.MarginBounds.Height / b.Height)
                                          e.Graphics.DrawImage(b, e.MarginBounds.X, e.MarginBounds.Y, CSng(b.Width * r), CSng(b.Height * r))
                                          e.HasMorePages = n < PageCount
                                      End Sub
            Return doc
        End Function

        Public Function Print() As GdPictureStatus
            If PageCount = 0 Then Return GdPictureStatus.GenericError
            NewPrintDocument().Print()
            Return GdPictureStatus.OK
        End Function

        Public Function PrintDialog(ByVal owner As IWin32Window) As Boolean
            If PageCount = 0 Then Return False
            Dim doc = NewPrintDocument()
            Using dlg As New System.Windows.Forms.PrintDialog With {.Document = doc}
                If dlg.ShowDialog(owner) <> DialogResult.OK Then Return False
            End Using
            doc.Print()
            Return True
        End Function
#End Region

    End Class

End Namespace
