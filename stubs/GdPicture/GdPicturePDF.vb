' Stand-in for GdPicture's PDF object, which can't be had here: only the members 008 calls. The
' document is opened and edited with PDFsharp 6.2.4 (rotate, delete and merge pages, replace an
' image by a recompressed JPEG of it, save); text and rendering go through PdfPig (PdfPages).
' Page images are found by following the page's drawing operators (q, Q, cm, Do).
Imports System.Drawing
Imports System.IO
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.Content
Imports PdfSharp.Pdf.Content.Objects
Imports PdfSharp.Pdf.IO

Namespace GdPicture

    Public Class GdPicturePDF
        Implements IDisposable
        Private doc As PdfDocument
        Private source() As Byte
        Private password As String
        Private current As Integer
        Private pages As PdfPages
        Private encrypted As Boolean
        Private jpegQuality As Integer = 75
        Private ReadOnly deleted As New List(Of String)
        Private ReadOnly added As New Dictionary(Of String, Bitmap)

        Private Function Load(ByVal data() As Byte) As GdPictureStatus
            CloseDocument()
            source = data
            Try
                doc = PdfReader.Open(New MemoryStream(data), PdfDocumentOpenMode.Modify)
            Catch ex As PdfReaderException
                ' A document that needs a password loads, and waits for SetPassword.
                encrypted = PdfPages.IsPdf(data)
                If Not encrypted Then Return GdPictureStatus.UnsupportedFormat
            Catch ex As Exception
                Return GdPictureStatus.UnsupportedFormat
            End Try
            current = 1
            Return GdPictureStatus.OK
        End Function

        Public Function LoadFromFile(ByVal path As String, ByVal loadInMemory As Boolean) As GdPictureStatus
            ' loadInMemory is ignored, because the whole file is always read into memory.
            If Not File.Exists(path) Then Return GdPictureStatus.FileNotFound
            Return Load(File.ReadAllBytes(path))
        End Function

        ''' <summary>Reads the whole stream, from its start.</summary>
        Public Function LoadFromStream(ByVal stream As Stream) As GdPictureStatus
            If stream.CanSeek Then stream.Position = 0
            Using ms As New MemoryStream
                stream.CopyTo(ms)
                Return Load(ms.ToArray())
            End Using
        End Function

        Public Function IsEncrypted() As Boolean
            Return encrypted
        End Function

        Public Function SetPassword(ByVal pwd As String) As GdPictureStatus
            If doc IsNot Nothing Then Return GdPictureStatus.OK
            Try
                doc = PdfReader.Open(New MemoryStream(source), pwd, PdfDocumentOpenMode.Modify)
                password = pwd
                Return GdPictureStatus.OK
            Catch ex As Exception
                Return GdPictureStatus.PasswordRequired
            End Try
        End Function

        ''' <summary>The document as it stands now, edits included.</summary>
        Friend Function Bytes() As Byte()
            If doc Is Nothing Then Return source
            Using ms As New MemoryStream
                doc.Save(ms, False)
                source = ms.ToArray()
            End Using
            doc = PdfReader.Open(New MemoryStream(source), PdfDocumentOpenMode.Modify)
            Return source
        End Function

        Friend Function Reader() As PdfPages
            If pages Is Nothing Then pages = New PdfPages(Bytes(), password)
            Return pages
        End Function

        Private Sub Changed()
            If pages IsNot Nothing Then pages.Dispose()
            pages = Nothing
        End Sub

        Public Function SaveToStream(ByVal stream As Stream) As GdPictureStatus
            If doc Is Nothing Then Return GdPictureStatus.GenericError
            Dim data = Bytes()
            stream.Write(data, 0, data.Length)
            Return GdPictureStatus.OK
        End Function

        Public Function CloseDocument() As GdPictureStatus
            Changed()
            doc = Nothing
            source = Nothing
            encrypted = False
            current = 0
            Return GdPictureStatus.OK
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseDocument()
        End Sub

        Public Function GetPageCount() As Integer
            Return If(doc Is Nothing, 0, doc.PageCount)
        End Function

        Public Function SelectPage(ByVal page As Integer) As Boolean
            If page < 1 OrElse page > GetPageCount() Then Return False
            current = page
            deleted.Clear()
            Return True
        End Function

        Public Function GetCurrentPage() As Integer
            Return current
        End Function

        Public Function GetPageText() As String
            Return Reader().Text(current)
        End Function

        ''' <summary>In points.</summary>
        Public Function GetPageHeight() As Single
            Return CSng(doc.Pages(current - 1).Height.Point)
        End Function

        Public Function RenderPageToGdPictureImage(ByVal dpi As Single, ByVal renderFormFields As Boolean) As Integer
            ' renderFormFields is not passed on, so rendering is left entirely to PdfPages.
            Try
                Return ImageStore.Add(Reader().Render(current, dpi))
            Catch ex As Exception
                Return 0
            End Try
        End Function

        Public Function RotatePage(ByVal angle As Integer) As GdPictureStatus
            Dim p = doc.Pages(current - 1)
            p.Rotate = (((p.Rotate + angle) Mod 360) + 360) Mod 360
            Changed()
            Return GdPictureStatus.OK
        End Function

        Public Function DeletePage(ByVal page As Integer) As GdPictureStatus
            If page < 1 OrElse page > GetPageCount() Then Return GdPictureStatus.InvalidParameter
            doc.Pages.RemoveAt(page - 1)
            current = Math.Max(1, Math.Min(current, doc.PageCount))
            Changed()
            Return GdPictureStatus.OK
        End Function

        ''' <summary>A new document holding the pages of all the given ones, in order.</summary>
        Public Function MergeDocuments(ByVal docs() As GdPicturePDF) As GdPicturePDF
            Using merged As New PdfDocument()
                For Each d In docs
                    Dim src = PdfReader.Open(New MemoryStream(d.Bytes()), PdfDocumentOpenMode.Import)
                    For Each p As PdfPage In src.Pages
                        merged.AddPage(p)
                    Next
                Next
                Dim result As New GdPicturePDF
                Using ms As New MemoryStream
                    merged.Save(ms, False)
                    result.Load(ms.ToArray())
                End Using
                Return result
            End Using
        End Function

#Region "Images of the current page"
        Private Class Placed
            Public Name As String
            Public Corners As Double() ' bottom left x y, bottom right x y, top left x y
        End Class

        Private Function XObject(ByVal name As String) As PdfDictionary
            Dim res = doc.Pages(current - 1).Elements.GetDictionary("/Resources")
            Dim xo = If(res Is Nothing, Nothing, res.Elements.GetDictionary("/XObject"))
            Return If(xo Is Nothing, Nothing, xo.Elements.GetDictionary(name))
        End Function

        ''' <summary>Each image the page draws, in drawing order, with the corners of its unit square.</summary>
        Private Function PlacedImages() As List(Of Placed)
            Dim found As New List(Of Placed)
            Dim ctm As Double() = {1, 0, 0, 1, 0, 0}
            Dim saved As New Stack(Of Double())
            For Each item In ContentReader.ReadContent(doc.Pages(current - 1))
                Dim op = TryCast(item, COperator)
                If op Is Nothing Then Continue For
                Select Case op.OpCode.Name
                    Case "q" : saved.Push(ctm)
                    Case "Q" : If saved.Count > 0 Then ctm = saved.Pop()
                    Case "cm"
                        Dim m = op.Operands.Cast(Of CObject)().Select(Function(o) Number(o)).ToArray()
                        ctm = {m(0) * ctm(0) + m(1) * ctm(2), m(0) * ctm(1) + m(1) * ctm(3),
                               m(2) * ctm(0) + m(3) * ctm(2), m(2) * ctm(1) + m(3) * ctm(3),
                               m(4) * ctm(0) + m(5) * ctm(2) + ctm(4), m(4) * ctm(1) + m(5) * ctm(3) + ctm(5)}
                    Case "Do"
                        Dim name = CType(op.Operands(0), CName).Name
                        Dim x = XObject(name)
                        If x IsNot Nothing AndAlso x.Elements.GetName("/Subtype") = "/Image" Then
                            found.Add(New Placed With {.Name = name, .Corners = {ctm(4), ctm(5), ctm(0) + ctm(4), ctm(1) + ctm(5), ctm(2) + ctm(4), ctm(3) + ctm(5)}})
                        End If
                End Select
            Next
            Return found
        End Function

        Private Shared Function Number(ByVal o As CObject) As Double
            If TypeOf o Is CInteger Then Return CType(o, CInteger).Value
            If TypeOf o Is CReal Then Return CType(o, CReal).Value
            Return 0
        End Function

        Public Function GetPageImageCount() As Integer
            Return PlacedImages().Count
        End Function

        Public Function GetPageImageResName(ByVal index As Integer) As String
            Return PlacedImages()(index).Name
        End Function

        Public Function GetPageImageCoordinates(ByVal index As Integer, ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef x3 As Single, ByRef y3 As Single) As GdPictureStatus
            Dim all = PlacedImages()
            If index < 0 OrElse index >= all.Count Then Return GdPictureStatus.InvalidParameter
            Dim c = all(index).Corners
            x1 = CSng(c(0)) : y1 = CSng(c(1)) : x2 = CSng(c(2)) : y2 = CSng(c(3)) : x3 = CSng(c(4)) : y3 = CSng(c(5))
            Return GdPictureStatus.OK
        End Function

        ''' <summary>The number-th image (from 1) as an image id, at the resolution it is drawn at;
        ''' 0 for an image coded other than in JPEG or 8-bit grey or RGB.</summary>
        Public Function ExtractPageImage(ByVal number As Integer) As Integer
            Dim all = PlacedImages()
            If number < 1 OrElse number > all.Count Then Return 0
            Dim x = XObject(all(number - 1).Name)
            Try
                Dim bmp As Bitmap
                Dim filter = x.Elements("/Filter")
                If filter IsNot Nothing AndAlso filter.ToString().Contains("/DCTDecode") AndAlso Not filter.ToString().Contains("Flate") Then
                    Using ms As New MemoryStream(x.Stream.Value)
                        bmp = ImageStore.Copy(Image.FromStream(ms))
                    End Using
                Else
                    Dim w = x.Elements.GetInteger("/Width"), h = x.Elements.GetInteger("/Height")
                    Dim cs = x.Elements.GetName("/ColorSpace"), n = If(cs = "/DeviceRGB", 3, If(cs = "/DeviceGray", 1, 0))
                    Dim raw = x.Stream.UnfilteredValue
                    If n = 0 OrElse x.Elements.GetInteger("/BitsPerComponent") <> 8 OrElse raw.Length < w * h * n Then Return 0
                    Dim px(w * h * 4 - 1) As Byte
                    For i As Integer = 0 To w * h - 1
                        px(i * 4 + 2) = raw(i * n) : px(i * 4 + 1) = raw(i * n + (n - 1) \ 2) : px(i * 4) = raw(i * n + n - 1) : px(i * 4 + 3) = 255
                    Next
                    Using model As New Bitmap(w, h)
                        bmp = ImageStore.FromPixels(px, model)
                    End Using
                End If
                Dim c = all(number - 1).Corners
                Dim inches = Math.Sqrt((c(2) - c(0)) ^ 2 + (c(3) - c(1)) ^ 2) / 72
                If inches > 0 Then bmp.SetResolution(CSng(bmp.Width / inches), CSng(bmp.Width / inches))
                Return ImageStore.Add(bmp)
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>Marks the image for replacement: the next DrawImage on this page takes its place.</summary>
        Public Function DeleteImage(ByVal name As String) As GdPictureStatus
            ' Nothing leaves the page yet: the name is only queued for the next DrawImage, and
            ' SelectPage drops the queue. GdPicture removes the image from the page at once.
            If XObject(name) Is Nothing Then Return GdPictureStatus.InvalidParameter
            deleted.Add(name)
            Return GdPictureStatus.OK
        End Function

        Public Function AddImageFromGdPictureImage(ByVal id As Integer, ByVal imageMask As Boolean, ByVal drawImage As Boolean) As String
            Dim b = ImageStore.Get(id)
            If b Is Nothing Then Return ""
            ' imageMask and drawImage are ignored, and the image is only kept in memory until
            ' DrawImage writes it into the page.
            Dim name = "/GdImage" & (added.Count + 1).ToString()
            added(name) = ImageStore.Copy(b)
            Return name
        End Function

        ''' <summary>
        ''' The body is empty, so nothing is reset here.
        ''' </summary>
        Public Sub ResetGraphicsState()
        End Sub

        ''' <summary>Draws an added image, as JPEG at the set quality: in place of the image last
        ''' deleted on this page when there is one, else at x, y (points from the top left).</summary>
        Public Function DrawImage(ByVal name As String, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single) As GdPictureStatus
            Dim b As Bitmap = Nothing
            If Not added.TryGetValue(name, b) Then Return GdPictureStatus.InvalidParameter
            Dim jpeg() As Byte
            Using ms As New MemoryStream
                ImageStore.Encode(New List(Of Bitmap) From {b}, ms, DocumentFormat.DocumentFormatJPEG, jpegQuality)
                jpeg = ms.ToArray()
            End Using
            ' When an image was deleted, x, y, width and height are ignored. The old image object
            ' is rewritten in place and keeps the placement the page's content gives it, unlike
            ' GdPicture, which draws at the given rectangle.
            If deleted.Count > 0 Then
                Dim xo = XObject(deleted(deleted.Count - 1))
                deleted.RemoveAt(deleted.Count - 1)
                For Each key In {"/DecodeParms", "/Decode", "/Filter", "/ImageMask", "/Mask"}
                    xo.Elements.Remove(key)
                Next
                xo.Stream.Value = jpeg
                xo.Elements.SetName("/Filter", "/DCTDecode")
                xo.Elements.SetInteger("/Width", b.Width)
                xo.Elements.SetInteger("/Height", b.Height)
                xo.Elements.SetName("/ColorSpace", "/DeviceRGB")
                xo.Elements.SetInteger("/BitsPerComponent", 8)
            Else
                Using gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(doc.Pages(current - 1), PdfSharp.Drawing.XGraphicsPdfPageOptions.Append),
                      ms As New MemoryStream(jpeg), img = PdfSharp.Drawing.XImage.FromStream(ms)
                    gfx.DrawImage(img, x, y, width, height)
                End Using
            End If
            Changed()
            Return GdPictureStatus.OK
        End Function

        Public Function SetCompressionForBitonalImage(ByVal compression As PdfCompression) As GdPictureStatus
            ' The choice is ignored, because replaced images are always written as JPEG.
            Return GdPictureStatus.OK
        End Function

        Public Function SetCompressionForColorImage(ByVal compression As PdfCompression) As GdPictureStatus
            ' This choice is ignored in the same way.
            Return GdPictureStatus.OK
        End Function

        Public Function SetJpegQuality(ByVal quality As Integer) As GdPictureStatus
            jpegQuality = quality
            Return GdPictureStatus.OK
        End Function
#End Region

    End Class

End Namespace
