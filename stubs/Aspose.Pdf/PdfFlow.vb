' Part of the Aspose stand-ins (compiled into Aspose.Pdf and linked into Aspose.Words, Aspose.Cells
' and Aspose.Slides): lays lines of text and images out on pages, then writes the pages as a PDF
' through PDFsharp 6.2.4, or draws one page with System.Drawing. A plain layout, not a renderer.
' Also the one reading of a caller's stream that these stand-ins share.
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace AsposeStandIn

    Friend Module Streams
        ''' <summary>What is left to read in the stream, as bytes.</summary>
        Friend Function ReadAll(ByVal input As Stream) As Byte()
            Dim ms As New MemoryStream()
            input.CopyTo(ms)
            Return ms.ToArray()
        End Function
    End Module

    Friend Class FlowItem
        Public IsImage As Boolean
        Public X, Y, W, H As Double
        Public Text As String
        Public FontName As String
        Public Size As Double = 10
        Public Bold, Italic, Underline As Boolean
        Public Color As System.Drawing.Color = System.Drawing.Color.Black
        Public BackColor As System.Drawing.Color = System.Drawing.Color.Empty
        Public Link As String
        ''' <summary>PNG or JPEG bytes of an image item.</summary>
        Public Image As Byte()
    End Class

    Friend Class FlowPage
        Public Width As Double = 595
        Public Height As Double = 842
        Public Items As New List(Of FlowItem)
    End Class

    ''' <summary>Flows lines and images down pages of a given size, with margins.</summary>
    Friend Class PdfFlow
        Public Pages As New List(Of FlowPage)
        Public MarginLeft As Double = 72, MarginTop As Double = 72, MarginRight As Double = 72, MarginBottom As Double = 72
        Private cursorY As Double
        Private measure As XGraphics

        Public Sub NewPage(ByVal width As Double, ByVal height As Double)
            Pages.Add(New FlowPage With {.Width = width, .Height = height})
            cursorY = MarginTop
        End Sub

        Public ReadOnly Property Current As FlowPage
            Get
                If Pages.Count = 0 Then NewPage(595, 842)
                Return Pages(Pages.Count - 1)
            End Get
        End Property

        Private Sub NeedRoom(ByVal h As Double)
            Dim p As FlowPage = Current
            ' A new page starts only when the cursor is already below the top margin, so an item
            ' taller than an empty page's room is still put there and runs past the bottom margin
            ' instead of adding empty pages without end.
            If cursorY + h > p.Height - MarginBottom AndAlso cursorY > MarginTop Then NewPage(p.Width, p.Height)
        End Sub

        Public Function TextWidth(ByVal text As String, ByVal fontName As String, ByVal size As Double, ByVal bold As Boolean, ByVal italic As Boolean) As Double
            StandInFonts.Ensure()
            If measure Is Nothing Then measure = XGraphics.CreateMeasureContext(New XSize(5000, 5000), XGraphicsUnit.Point, XPageDirection.Downwards)
            Return measure.MeasureString(text, StandInFonts.MakeFont(fontName, size, bold, italic)).Width
        End Function

        ''' <summary>Adds text, one paragraph per line, wrapped at the margins, from the left margin.</summary>
        Public Sub AddText(ByVal text As String, ByVal fontName As String, ByVal size As Double, Optional ByVal bold As Boolean = False,
                           Optional ByVal italic As Boolean = False, Optional ByVal underline As Boolean = False,
                           Optional ByVal color As System.Drawing.Color = Nothing, Optional ByVal backColor As System.Drawing.Color = Nothing,
                           Optional ByVal link As String = Nothing)
            If size <= 0 Then size = 10
            Dim lineH As Double = size * 1.2
            For Each para As String In If(text, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
                For Each line As String In Wrap(para.Replace(vbTab, "    "), fontName, size, bold, italic)
                    NeedRoom(lineH)
                    Dim w As Double = TextWidth(line, fontName, size, bold, italic)
                    Current.Items.Add(New FlowItem With {.X = MarginLeft, .Y = cursorY, .W = w, .H = lineH, .Text = line, .FontName = fontName, .Size = size,
                                .Bold = bold, .Italic = italic, .Underline = underline, .Link = link,
                                .Color = If(color.IsEmpty, System.Drawing.Color.Black, color), .BackColor = backColor})
                    cursorY += lineH
                Next
            Next
        End Sub

        Private Function Wrap(ByVal para As String, ByVal fontName As String, ByVal size As Double, ByVal bold As Boolean, ByVal italic As Boolean) As List(Of String)
            Dim lines As New List(Of String)
            Dim room As Double = Current.Width - MarginLeft - MarginRight
            Dim line As String = ""
            For Each word As String In para.Split(" "c)
                Dim candidate As String = If(line = "", word, line & " " & word)
                If line <> "" AndAlso TextWidth(candidate, fontName, size, bold, italic) > room Then
                    lines.Add(line)
                    line = word
                Else
                    line = candidate
                End If
            Next
            lines.Add(line)
            Return lines
        End Function

        ''' <summary>Adds one line of cells, each at its own x from the left margin and cut to the room before the next.</summary>
        Public Sub AddRow(ByVal texts As String(), ByVal xs As Double(), ByVal fontName As String, ByVal size As Double, ByVal bold As Boolean)
            Dim lineH As Double = size * 1.2
            NeedRoom(lineH)
            For i As Integer = 0 To texts.Length - 1
                Dim t As String = If(texts(i), "")
                ' A cell's room is the gap to the next cell's x less 3 points, and the last cell
                ' gets what is left up to the right margin; xs of 0 and 100 give the first cell 97
                ' points.
                Dim room As Double = If(i + 1 < xs.Length, xs(i + 1) - xs(i) - 3, Current.Width - MarginRight - MarginLeft - xs(i))
                ' Letters are dropped from the end one at a time until the text fits, so a cell is
                ' cut and never wrapped.
                While t.Length > 0 AndAlso TextWidth(t, fontName, size, bold, False) > room
                    t = t.Substring(0, t.Length - 1)
                End While
                If t <> "" Then Current.Items.Add(New FlowItem With {.X = MarginLeft + xs(i), .Y = cursorY, .W = TextWidth(t, fontName, size, bold, False),
                                                  .H = lineH, .Text = t, .FontName = fontName, .Size = size, .Bold = bold})
            Next
            cursorY += lineH
        End Sub

        ''' <summary>Adds an image in the flow, below what is already there.</summary>
        Public Sub AddImage(ByVal image As Byte(), ByVal w As Double, ByVal h As Double)
            NeedRoom(h)
            PlaceImage(image, MarginLeft, cursorY, w, h)
            cursorY += h
        End Sub

        ''' <summary>Puts an image at a fixed place on the current page.</summary>
        Public Sub PlaceImage(ByVal image As Byte(), ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
            Current.Items.Add(New FlowItem With {.IsImage = True, .Image = image, .X = x, .Y = y, .W = w, .H = h})
        End Sub

        Public Sub Save(ByVal stream As Stream)
            StandInFonts.Ensure()
            Dim doc As New PdfDocument()
            If Pages.Count = 0 Then NewPage(595, 842)
            For Each fp As FlowPage In Pages
                Dim page As PdfPage = doc.AddPage()
                page.Width = XUnit.FromPoint(fp.Width)
                page.Height = XUnit.FromPoint(fp.Height)
                Using g As XGraphics = XGraphics.FromPdfPage(page)
                    For Each it As FlowItem In fp.Items
                        If it.IsImage Then
                            Using img As XImage = XImage.FromStream(New MemoryStream(it.Image))
                                g.DrawImage(img, it.X, it.Y, it.W, it.H)
                            End Using
                        Else
                            Dim font As XFont = StandInFonts.MakeFont(it.FontName, it.Size, it.Bold, it.Italic)
                            If Not it.BackColor.IsEmpty Then g.DrawRectangle(New XSolidBrush(XColor.FromArgb(it.BackColor.ToArgb())), it.X, it.Y, it.W, it.H)
                            g.DrawString(it.Text, font, New XSolidBrush(XColor.FromArgb(it.Color.ToArgb())), it.X, it.Y, XStringFormats.TopLeft)
                            If it.Underline Then g.DrawLine(New XPen(XColor.FromArgb(it.Color.ToArgb()), 0.5), it.X, it.Y + it.Size * 1.1, it.X + it.W, it.Y + it.Size * 1.1)
                            If Not String.IsNullOrEmpty(it.Link) Then
                                ' PDF rectangles count y up from the bottom, so the link box is
                                ' flipped; an item at Y 72 with height 12 on an 842-point page
                                ' spans 758 to 770.
                                page.AddWebLink(New PdfRectangle(New XRect(it.X, fp.Height - it.Y - it.H, it.W, it.H)), it.Link)
                            End If
                        End If
                    Next
                End Using
            Next
            doc.Save(stream, False)
        End Sub

        ''' <summary>Draws one page on a System.Drawing surface; scale 1 is the page's size in points at the surface's resolution.</summary>
        Public Sub Draw(ByVal index As Integer, ByVal g As System.Drawing.Graphics, ByVal x As Single, ByVal y As Single, ByVal scale As Single)
            Dim state = g.Save()
            g.TranslateTransform(x, y)
            ' Items are in points, so one point becomes DpiX/72 pixels; at 96 dpi and scale 1, a
            ' 595-point page is about 793 pixels wide. Underline, background and links are not
            ' drawn here.
            g.ScaleTransform(scale * g.DpiX / 72.0F, scale * g.DpiY / 72.0F)
            For Each it As FlowItem In Pages(index).Items
                If it.IsImage Then
                    Using img As System.Drawing.Image = System.Drawing.Image.FromStream(New MemoryStream(it.Image))
                        g.DrawImage(img, CSng(it.X), CSng(it.Y), CSng(it.W), CSng(it.H))
                    End Using
                Else
                    Dim style As System.Drawing.FontStyle = If(it.Bold, System.Drawing.FontStyle.Bold, 0) Or If(it.Italic, System.Drawing.FontStyle.Italic, 0)
                    Using f As New System.Drawing.Font(If(String.IsNullOrEmpty(it.FontName), "Arial", it.FontName), CSng(it.Size), style, System.Drawing.GraphicsUnit.Pixel),
                          b As New System.Drawing.SolidBrush(it.Color)
                        g.DrawString(it.Text, f, b, CSng(it.X), CSng(it.Y))
                    End Using
                End If
            Next
            g.Restore(state)
        End Sub
    End Class

    ''' <summary>Finds TrueType files on this machine for PDFsharp, which has no fonts of its own.</summary>
    Friend Class StandInFonts
        Implements IFontResolver

        Private Shared ReadOnly lockFonts As New Object
        Private Shared files As List(Of String)

        Public Shared Sub Ensure()
            SyncLock lockFonts
                If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New StandInFonts()
            End SyncLock
        End Sub

        Public Shared Function MakeFont(ByVal name As String, ByVal size As Double, ByVal bold As Boolean, ByVal italic As Boolean) As XFont
            Dim style As XFontStyleEx = If(bold, XFontStyleEx.Bold, XFontStyleEx.Regular) Or If(italic, XFontStyleEx.Italic, XFontStyleEx.Regular)
            Return New XFont(If(String.IsNullOrEmpty(name), "Arial", name), If(size > 0, size, 10), style)
        End Function

        Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            SyncLock lockFonts
                If files Is Nothing Then
                    files = New List(Of String)
                    For Each dir As String In {Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "/usr/share/fonts", "/usr/local/share/fonts"}
                        If dir <> "" AndAlso Directory.Exists(dir) Then files.AddRange(Directory.GetFiles(dir, "*.ttf", SearchOption.AllDirectories))
                    Next
                End If
            End SyncLock
            Dim wanted As String()
            If isBold And isItalic Then
                wanted = {"DejaVuSans-BoldOblique", "LiberationSans-BoldItalic", "arialbi"}
            ElseIf isBold Then
                wanted = {"DejaVuSans-Bold", "LiberationSans-Bold", "arialbd"}
            ElseIf isItalic Then
                wanted = {"DejaVuSans-Oblique", "LiberationSans-Italic", "ariali"}
            Else
                wanted = {If(familyName, "").Replace(" ", ""), "DejaVuSans", "LiberationSans-Regular", "arial"}
            End If
            For Each w As String In wanted
                Dim hit As String = files.FirstOrDefault(Function(f) String.Equals(Path.GetFileNameWithoutExtension(f), w, StringComparison.OrdinalIgnoreCase))
                If hit IsNot Nothing Then Return New FontResolverInfo(hit)
            Next
            ' With no .ttf found the resolver gives Nothing; otherwise, when no wanted name
            ' matches, the first file found serves for any face.
            If files.Count = 0 Then Return Nothing
            Return New FontResolverInfo(files(0))
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes(faceName)
        End Function
    End Class

End Namespace
