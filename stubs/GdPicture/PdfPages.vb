' Stand-in for GdPicture's PDF reading and rendering, which can't be had here: PdfPig 0.1.16 reads
' the pages (text, words with their places, images). The renderer is not rebuilt: a page is
' drawn as white paper with its images at their places and its visible letters in a plain font.
' The Aspose.Pdf stand-in links this file in and draws its pages with it too.
Imports System.Drawing
Imports System.IO
Imports UglyToad.PdfPig
Imports UglyToad.PdfPig.Content
Imports UglyToad.PdfPig.Core

Namespace GdPicture

    Friend Class PdfPages
        Implements IDisposable

        Private ReadOnly doc As PdfDocument

        Public Shared Function IsPdf(ByVal data() As Byte) As Boolean
            If data Is Nothing OrElse data.Length < 5 Then Return False
            Dim head = System.Text.Encoding.ASCII.GetString(data, 0, Math.Min(1024, data.Length))
            Return head.Contains("%PDF")
        End Function

        Public Sub New(ByVal data() As Byte, Optional ByVal password As String = Nothing)
            doc = If(String.IsNullOrEmpty(password), PdfDocument.Open(data), PdfDocument.Open(data, New ParsingOptions With {.Password = password}))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return doc.NumberOfPages
            End Get
        End Property

        ''' <summary>The page as shown (its rotation applied), in inches.</summary>
        Public Function SizeInches(ByVal n As Integer) As SizeF
            Dim p = doc.GetPage(n)
            Return New SizeF(CSng(p.Width / 72), CSng(p.Height / 72))
        End Function

        Public Function Render(ByVal n As Integer, ByVal dpi As Single) As Bitmap
            Dim page = doc.GetPage(n)
            Dim s As Single = dpi / 72.0F
            Dim bmp As New Bitmap(Math.Max(1, CInt(page.Width * s)), Math.Max(1, CInt(page.Height * s)), Imaging.PixelFormat.Format32bppArgb)
            bmp.SetResolution(dpi, dpi)
            Dim pt = Function(p As PdfPoint) New PointF(CSng(p.X * s), CSng((page.Height - p.Y) * s))
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                For Each im In page.GetImages()
                    Try
                        Dim png() As Byte = Nothing
                        Dim data = If(im.TryGetPng(png), png, im.RawMemory.ToArray())
                        Using ms As New MemoryStream(data), img = Image.FromStream(ms)
                            Dim b = im.Bounds
                            g.DrawImage(img, New PointF() {pt(b.TopLeft), pt(b.TopRight), pt(b.BottomLeft)})
                        End Using
                    Catch ex As Exception
                        ' An image in a coding that neither PdfPig nor System.Drawing reads is left out.
                    End Try
                Next
                Dim fonts As New Dictionary(Of Integer, Font)
                For Each l In page.Letters
                    If String.IsNullOrWhiteSpace(l.Value) OrElse l.RenderingMode = TextRenderingMode.Neither Then Continue For
                    Dim px = CInt(Math.Max(1, If(l.PointSize > 0, l.PointSize, l.GlyphRectangle.Height) * s))
                    If Not fonts.ContainsKey(px) Then fonts(px) = New Font(FontFamily.GenericSansSerif, px, GraphicsUnit.Pixel)
                    Dim f = fonts(px)
                    Dim a = pt(l.StartBaseLine), e = pt(l.EndBaseLine)
                    g.TranslateTransform(a.X, a.Y)
                    If e <> a Then g.RotateTransform(CSng(Math.Atan2(e.Y - a.Y, e.X - a.X) * 180 / Math.PI))
                    g.DrawString(l.Value, f, Brushes.Black, 0, -px * f.FontFamily.GetCellAscent(FontStyle.Regular) / f.FontFamily.GetEmHeight(FontStyle.Regular), StringFormat.GenericTypographic)
                    g.ResetTransform()
                Next
                For Each f In fonts.Values
                    f.Dispose()
                Next
            End Using
            Return bmp
        End Function

        Public Function Text(ByVal n As Integer) As String
            Return UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor.ContentOrderTextExtractor.GetText(doc.GetPage(n))
        End Function

        ''' <summary>The page's words joined by spaces, with the box of each character (empty for the spaces).</summary>
        Private Function Line(ByVal n As Integer, ByRef boxes As List(Of PdfRectangle?)) As String
            Dim sb As New System.Text.StringBuilder
            boxes = New List(Of PdfRectangle?)
            For Each w In doc.GetPage(n).GetWords()
                If sb.Length > 0 Then sb.Append(" "c) : boxes.Add(Nothing)
                For Each l In w.Letters
                    sb.Append(l.Value)
                    For i As Integer = 1 To l.Value.Length
                        boxes.Add(l.GlyphRectangle)
                    Next
                Next
            Next
            Return sb.ToString()
        End Function

        ''' <summary>The place of the occurrence-th match (from 1) on page n, in inches from the top left.</summary>
        Public Function Find(ByVal n As Integer, ByVal what As String, ByVal occurrence As Integer, ByVal caseSensitive As Boolean) As RectangleF?
            If String.IsNullOrEmpty(what) OrElse n < 1 OrElse n > Count OrElse occurrence < 1 Then Return Nothing
            Dim boxes As List(Of PdfRectangle?) = Nothing
            Dim t = Line(n, boxes)
            Dim at As Integer = -1
            For k As Integer = 1 To occurrence
                at = t.IndexOf(what, at + 1, If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
                If at < 0 Then Return Nothing
            Next
            Dim inside = boxes.Skip(at).Take(what.Length).Where(Function(b) b.HasValue).Select(Function(b) b.Value).ToList()
            If inside.Count = 0 Then Return Nothing
            Dim h = doc.GetPage(n).Height
            Dim left = inside.Min(Function(b) b.Left), right = inside.Max(Function(b) b.Right)
            Dim top = inside.Max(Function(b) b.Top), bottom = inside.Min(Function(b) b.Bottom)
            Return New RectangleF(CSng(left / 72), CSng((h - top) / 72), CSng((right - left) / 72), CSng((top - bottom) / 72))
        End Function

        ''' <summary>The words whose middle lies in the area (inches from the top left), joined by spaces.</summary>
        Public Function TextIn(ByVal n As Integer, ByVal area As RectangleF) As String
            Dim h = doc.GetPage(n).Height
            Dim found = doc.GetPage(n).GetWords().Where(Function(w) area.Contains(CSng((w.BoundingBox.Left + w.BoundingBox.Right) / 144), CSng((h - (w.BoundingBox.Top + w.BoundingBox.Bottom) / 2) / 72)))
            Return String.Join(" ", found.Select(Function(w) w.Text))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            doc.Dispose()
        End Sub
    End Class

End Namespace
