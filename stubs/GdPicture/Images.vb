' Stand-in for GdPicture, which can't be had here: the shared store behind the integer image
' ids. An id made by one object (viewer, PDF, imaging) is read and released through another, as
' 008 does, so the store is one for the process. An image keeps every page of a multi-page
' file; the edits act on its first page. Encoding goes through System.Drawing, except multi-page
' TIFF, which libgdiplus can't write: that is written here (deflate, RGB, one strip a page).
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.IO.Compression

Namespace GdPicture

    Friend Module ImageStore
        Private ReadOnly images As New Dictionary(Of Integer, List(Of Bitmap))
        Private lastId As Integer

        Friend Function Add(ByVal pages As List(Of Bitmap)) As Integer
            If pages Is Nothing OrElse pages.Count = 0 Then Return 0
            SyncLock images
                lastId += 1
                images(lastId) = pages
                Return lastId
            End SyncLock
        End Function

        Friend Function Add(ByVal bmp As Bitmap) As Integer
            If bmp Is Nothing Then Return 0
            Return Add(New List(Of Bitmap) From {bmp})
        End Function

        Friend Function Pages(ByVal id As Integer) As List(Of Bitmap)
            SyncLock images
                Dim p As List(Of Bitmap) = Nothing
                If images.TryGetValue(id, p) Then Return p
                Return Nothing
            End SyncLock
        End Function

        Friend Function [Get](ByVal id As Integer) As Bitmap
            Dim p = Pages(id)
            If p Is Nothing Then Return Nothing
            Return p(0)
        End Function

        ''' <summary>Replaces the first page of an image; the old bitmap is disposed.</summary>
        Friend Function [Set](ByVal id As Integer, ByVal bmp As Bitmap) As GdPictureStatus
            Dim p = Pages(id)
            If p Is Nothing Then Return GdPictureStatus.InvalidParameter
            If Not ReferenceEquals(p(0), bmp) Then p(0).Dispose()
            p(0) = bmp
            Return GdPictureStatus.OK
        End Function

        Friend Function Release(ByVal id As Integer) As GdPictureStatus
            SyncLock images
                Dim p As List(Of Bitmap) = Nothing
                If Not images.TryGetValue(id, p) Then Return GdPictureStatus.InvalidParameter
                images.Remove(id)
                For Each b In p
                    b.Dispose()
                Next
            End SyncLock
            Return GdPictureStatus.OK
        End Function

        ''' <summary>Every page of an image file (all the frames of a TIFF), as 32-bit bitmaps.</summary>
        Friend Function LoadPages(ByVal data() As Byte) As List(Of Bitmap)
            Dim result As New List(Of Bitmap)
            If data Is Nothing OrElse data.Length = 0 Then Return result
            Using ms As New MemoryStream(data), img As Image = Image.FromStream(ms)
                Dim n As Integer = 1
                Try
                    n = img.GetFrameCount(FrameDimension.Page)
                Catch ex As Exception
                End Try
                For i As Integer = 0 To n - 1
                    If n > 1 Then img.SelectActiveFrame(FrameDimension.Page, i)
                    result.Add(Copy(img))
                Next
            End Using
            Return result
        End Function

        Friend Function Copy(ByVal img As Image) As Bitmap
            Dim b As New Bitmap(img.Width, img.Height, PixelFormat.Format32bppArgb)
            b.SetResolution(Dpi(img.HorizontalResolution), Dpi(img.VerticalResolution))
            Using g = Graphics.FromImage(b)
                g.DrawImage(img, 0, 0, img.Width, img.Height)
            End Using
            Return b
        End Function

        ''' <summary>The page drawn on white, for the formats that have no transparency.</summary>
        ''' <summary>A resolution, or 96 where the image has none (as libgdiplus leaves new bitmaps).</summary>
        Friend Function Dpi(ByVal value As Single) As Single
            Return If(value > 0, value, 96)
        End Function

        Friend Function Opaque(ByVal img As Bitmap) As Bitmap
            Dim b As New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
            b.SetResolution(Dpi(img.HorizontalResolution), Dpi(img.VerticalResolution))
            Using g = Graphics.FromImage(b)
                g.Clear(Color.White)
                g.DrawImage(img, 0, 0, img.Width, img.Height)
            End Using
            Return b
        End Function

        Friend Sub Encode(ByVal pages As List(Of Bitmap), ByVal stream As Stream, ByVal format As DocumentFormat, ByVal quality As Integer)
            Select Case format
                Case DocumentFormat.DocumentFormatJPEG
                    Dim p As New EncoderParameters(1)
                    p.Param(0) = New EncoderParameter(Encoder.Quality, CLng(If(quality > 0 AndAlso quality <= 100, quality, 75)))
                    Dim codec = ImageCodecInfo.GetImageEncoders().First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
                    Using o = Opaque(pages(0))
                        o.Save(stream, codec, p)
                    End Using
                Case DocumentFormat.DocumentFormatTIFF
                    WriteTiff(pages, stream)
                Case DocumentFormat.DocumentFormatBMP
                    pages(0).Save(stream, ImageFormat.Bmp)
                Case DocumentFormat.DocumentFormatGIF
                    pages(0).Save(stream, ImageFormat.Gif)
                ' Any format value not named above is written as PNG by this stub, where GdPicture
                ' writes each format it supports in that format.
                Case Else
                    ' PNG, and MNG, its multi-image cousin, kept here to its first image.
                    pages(0).Save(stream, ImageFormat.Png)
            End Select
        End Sub

        ''' <summary>A baseline TIFF: one IFD a page, 8-bit RGB, deflate (zlib) compressed.</summary>
        Private Sub WriteTiff(ByVal pages As List(Of Bitmap), ByVal stream As Stream)
            Dim w As New BinaryWriter(stream)
            Dim start As Long = stream.Position
            w.Write(New Byte() {73, 73, 42, 0})
            w.Write(CUInt(0))
            Dim linkPos As Long = start + 4
            For Each page In pages
                Dim strip = Zlib(RgbBytes(page))
                Dim dataPos As Long = stream.Position
                w.Write(strip)
                If stream.Position Mod 2 = 1 Then w.Write(CByte(0))
                Dim resPos As Long = stream.Position
                w.Write(CUInt(Math.Round(Dpi(page.HorizontalResolution)))) : w.Write(CUInt(1))
                w.Write(CUInt(Math.Round(Dpi(page.VerticalResolution)))) : w.Write(CUInt(1))
                Dim bpsPos As Long = stream.Position
                w.Write(New UShort() {8US, 8US, 8US}.SelectMany(Function(v) BitConverter.GetBytes(v)).ToArray())
                Dim ifdPos As Long = stream.Position
                stream.Position = linkPos : w.Write(CUInt(ifdPos - start)) : stream.Position = ifdPos
                Dim tags = New UInteger()() {
                    New UInteger() {256, 4, 1, CUInt(page.Width)}, New UInteger() {257, 4, 1, CUInt(page.Height)},
                    New UInteger() {258, 3, 3, CUInt(bpsPos - start)}, New UInteger() {259, 3, 1, 8},
                    New UInteger() {262, 3, 1, 2}, New UInteger() {273, 4, 1, CUInt(dataPos - start)},
                    New UInteger() {277, 3, 1, 3}, New UInteger() {278, 4, 1, CUInt(page.Height)},
                    New UInteger() {279, 4, 1, CUInt(strip.Length)}, New UInteger() {282, 5, 1, CUInt(resPos - start)},
                    New UInteger() {283, 5, 1, CUInt(resPos + 8 - start)}, New UInteger() {296, 3, 1, 2}}
                w.Write(CUShort(tags.Length))
                For Each t In tags
                    w.Write(CUShort(t(0))) : w.Write(CUShort(t(1))) : w.Write(t(2))
                    If t(1) = 3 AndAlso t(2) = 1 Then w.Write(CUShort(t(3))) : w.Write(CUShort(0)) Else w.Write(t(3))
                Next
                linkPos = stream.Position
                w.Write(CUInt(0))
            Next
            w.Flush()
        End Sub

        Private Function RgbBytes(ByVal page As Bitmap) As Byte()
            Dim px = Pixels(page)
            Dim rgb(page.Width * page.Height * 3 - 1) As Byte
            For i As Integer = 0 To page.Width * page.Height - 1
                ' Transparent pixels come out white, as on paper.
                Dim a As Integer = px(i * 4 + 3)
                rgb(i * 3) = CByte((px(i * 4 + 2) * a + 255 * (255 - a)) \ 255)
                rgb(i * 3 + 1) = CByte((px(i * 4 + 1) * a + 255 * (255 - a)) \ 255)
                rgb(i * 3 + 2) = CByte((px(i * 4) * a + 255 * (255 - a)) \ 255)
            Next
            Return rgb
        End Function

        Private Function Zlib(ByVal data() As Byte) As Byte()
            Using ms As New MemoryStream
                ms.WriteByte(&H78) : ms.WriteByte(&H9C)
                Using d As New DeflateStream(ms, CompressionLevel.Optimal, True)
                    d.Write(data, 0, data.Length)
                End Using
                Dim a As UInteger = 1, b As UInteger = 0
                For Each v In data
                    a = (a + v) Mod 65521UI
                    b = (b + a) Mod 65521UI
                Next
                Dim sum As UInteger = (b << 16) Or a
                ms.Write(New Byte() {CByte(sum >> 24), CByte((sum >> 16) And 255), CByte((sum >> 8) And 255), CByte(sum And 255)}, 0, 4)
                Return ms.ToArray()
            End Using
        End Function

        ''' <summary>The pixels as BGRA bytes, four a pixel, row after row with no padding.</summary>
        Friend Function Pixels(ByVal bmp As Bitmap) As Byte()
            Dim data = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
            Dim buf(bmp.Width * bmp.Height * 4 - 1) As Byte
            For y As Integer = 0 To bmp.Height - 1
                Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, buf, y * bmp.Width * 4, bmp.Width * 4)
            Next
            bmp.UnlockBits(data)
            Return buf
        End Function

        ''' <summary>A new 32-bit bitmap from BGRA bytes, with the resolution of the model.</summary>
        Friend Function FromPixels(ByVal buf() As Byte, ByVal model As Bitmap) As Bitmap
            Dim bmp As New Bitmap(model.Width, model.Height, PixelFormat.Format32bppArgb)
            bmp.SetResolution(Dpi(model.HorizontalResolution), Dpi(model.VerticalResolution))
            Dim data = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
            For y As Integer = 0 To bmp.Height - 1
                Runtime.InteropServices.Marshal.Copy(buf, y * bmp.Width * 4, data.Scan0 + y * data.Stride, bmp.Width * 4)
            Next
            bmp.UnlockBits(data)
            Return bmp
        End Function

        ''' <summary>An image scaled to fit w x h, centred on a w x h canvas of the given colour.</summary>
        Friend Function Thumbnail(ByVal page As Image, ByVal w As Integer, ByVal h As Integer, ByVal back As Color) As Bitmap
            Dim t As New Bitmap(Math.Max(1, w), Math.Max(1, h), PixelFormat.Format32bppArgb)
            t.SetResolution(96, 96)
            Dim r As Double = Math.Min(w / page.Width, h / page.Height)
            Dim tw As Integer = Math.Max(1, CInt(page.Width * r)), th As Integer = Math.Max(1, CInt(page.Height * r))
            Using g = Graphics.FromImage(t)
                g.Clear(back)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(page, (w - tw) \ 2, (h - th) \ 2, tw, th)
            End Using
            Return t
        End Function
    End Module

End Namespace
