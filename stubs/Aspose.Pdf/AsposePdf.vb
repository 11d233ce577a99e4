' Stand-in for Aspose.Pdf, which can't be had here (paid licence): only the members that 006 calls.
' Reading a PDF's text and pictures hands on to PdfPig 0.1.16; joining and re-saving PDFs, and the
' old Generator API, hand on to PDFsharp 6.2.4. A page is "rendered" plainly: its pictures and its
' words at their places on a white page, which is what the first-page image and printing need.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports AsposeStandIn
Imports Pig = UglyToad.PdfPig

Namespace Aspose.Pdf

    ''' <summary>The licence call changes nothing here.</summary>
    Public Class License
        Public Sub SetLicense(ByVal licenseStream As Stream)
        End Sub
    End Class

    Public Class Document
        Friend ReadOnly Bytes As Byte()

        Public Sub New(ByVal input As Stream)
            Bytes = ReadAll(input)
            ' Opened once here, so that a file that is not a PDF fails at load, as it should.
            Using Pig.PdfDocument.Open(Bytes)
            End Using
        End Sub

        Public ReadOnly Property Pages As PageCollection
            Get
                Return New PageCollection(Me)
            End Get
        End Property

        Public Sub Save(ByVal output As Stream)
            Using doc = PdfSharp.Pdf.IO.PdfReader.Open(New MemoryStream(Bytes), PdfSharp.Pdf.IO.PdfDocumentOpenMode.Modify)
                doc.Save(output, False)
            End Using
        End Sub
    End Class

    Public Class PageCollection
        Private ReadOnly owner As Document
        Friend Sub New(ByVal owner As Document)
            Me.owner = owner
        End Sub

        Public Sub Accept(ByVal absorber As Text.TextAbsorber)
            absorber.Text = PdfPages.Text(owner.Bytes)
        End Sub
    End Class

    ''' <summary>Reads the pages of a PDF with PdfPig, and draws them.</summary>
    Friend NotInheritable Class PdfPages
        Public Shared Function Text(ByVal pdf As Byte()) As String
            Dim sb As New System.Text.StringBuilder()
            Using doc = Pig.PdfDocument.Open(pdf)
                For Each page In doc.GetPages()
                    ' Words joined by spaces and lines by line breaks, so the words stay apart.
                    ' A word whose baseline is lower by more than half a letter starts a new line.
                    Dim lastBase As Double = Double.NaN
                    For Each w In page.GetWords()
                        Dim base As Double = w.Letters(0).StartBaseLine.Y
                        If Not Double.IsNaN(lastBase) Then sb.Append(If(Math.Abs(base - lastBase) > w.Letters(0).PointSize / 2, vbCrLf, " "))
                        sb.Append(w.Text)
                        lastBase = base
                    Next
                    sb.Append(vbCrLf)
                Next
            End Using
            Return sb.ToString()
        End Function

        Public Shared Function Images(ByVal pdf As Byte()) As List(Of Byte())
            Dim list As New List(Of Byte())
            Using doc = Pig.PdfDocument.Open(pdf)
                For Each page In doc.GetPages()
                    For Each img In page.GetImages()
                        Dim png As Byte() = Nothing
                        If img.TryGetPng(png) Then
                            list.Add(png)
                        Else
                            list.Add(img.RawMemory.ToArray())
                        End If
                    Next
                Next
            End Using
            Return list
        End Function

        ''' <summary>Each page as a bitmap at the given resolution, drawn by the GdPicture stand-in's PdfPages (linked in).</summary>
        Public Shared Function Render(ByVal pdf As Byte(), ByVal dpi As Single) As List(Of Bitmap)
            Using pages As New GdPicture.PdfPages(pdf)
                Return Enumerable.Range(1, pages.Count).Select(Function(n) pages.Render(n, dpi)).ToList()
            End Using
        End Function
    End Class

End Namespace

Namespace Aspose.Pdf.Text
    Public Class TextAbsorber
        Public Property Text As String
    End Class
End Namespace

Namespace Aspose.Pdf.Facades

    Public Class PdfConverter
        Private pdf As Byte()
        Private pages As List(Of Bitmap)
        Private nextPage As Integer

        Public Sub BindPdf(ByVal input As Stream)
            pdf = ReadAll(input)
        End Sub

        Public Sub DoConvert()
            pages = PdfPages.Render(pdf, 150)
            nextPage = 0
        End Sub

        Public Function HasNextImage() As Boolean
            Return pages IsNot Nothing AndAlso nextPage < pages.Count
        End Function

        Public Sub GetNextImage(ByVal output As Stream)
            pages(nextPage).Save(output, Imaging.ImageFormat.Png)
            nextPage += 1
        End Sub

        Public Sub Close()
            If pages IsNot Nothing Then pages.ForEach(Sub(b) b.Dispose())
            pages = Nothing
        End Sub
    End Class

    Public Class PdfExtractor
        Private pdf As Byte()
        Private text As String
        Private images As List(Of Byte())
        Private nextImage As Integer

        Public Sub BindPdf(ByVal input As Stream)
            pdf = ReadAll(input)
        End Sub

        Public Sub DoExtractText()
            text = PdfPages.Text(pdf)
        End Sub

        ''' <summary>Writes the text as Unicode, as the library does.</summary>
        Public Sub GetText(ByVal output As Stream)
            Dim b As Byte() = System.Text.Encoding.Unicode.GetPreamble().Concat(System.Text.Encoding.Unicode.GetBytes(If(text, ""))).ToArray()
            output.Write(b, 0, b.Length)
        End Sub

        Public Sub DoExtractImages()
            images = PdfPages.Images(pdf)
            nextImage = 0
        End Sub

        Public Function GetNextImage(ByVal output As Stream) As Boolean
            If images Is Nothing OrElse nextImage >= images.Count Then Return False
            output.Write(images(nextImage), 0, images(nextImage).Length)
            nextImage += 1
            Return True
        End Function
    End Class

    Public Class PdfFileEditor
        ''' <summary>Writes the pages of the first PDF, then those of the second, into output.</summary>
        Public Function Concatenate(ByVal firstInputStream As Stream, ByVal secInputStream As Stream, ByVal outputStream As Stream) As Boolean
            Using joined As New PdfSharp.Pdf.PdfDocument()
                For Each input As Stream In {firstInputStream, secInputStream}
                    Using src = PdfSharp.Pdf.IO.PdfReader.Open(input, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
                        For Each page In src.Pages
                            joined.AddPage(page)
                        Next
                    End Using
                Next
                joined.Save(outputStream, False)
            End Using
            Return True
        End Function
    End Class

    ''' <summary>Prints the pages, drawn as PdfPages.Render draws them, on System.Drawing's printing.</summary>
    Public Class PdfViewer
        Private pdf As Byte()
        Public Property FitWindow As Boolean
        Public Property AutoResize As Boolean
        Public Property PrintPageDialog As Boolean

        Public Sub BindPdf(ByVal input As Stream)
            pdf = ReadAll(input)
        End Sub

        Public Sub PrintDocument()
            PrintDocumentWithSettings(New PrinterSettings())
        End Sub

        Public Sub PrintDocumentWithSettings(ByVal settings As PrinterSettings)
            Dim pages As List(Of Bitmap) = PdfPages.Render(pdf, 150)
            Dim i As Integer = 0, last As Integer = pages.Count - 1
            ' A page range chosen in the print dialog is printed alone.
            If settings.PrintRange = PrintRange.SomePages Then i = Math.Max(0, settings.FromPage - 1) : last = Math.Min(last, settings.ToPage - 1)
            Using doc As New PrintDocument()
                doc.PrinterSettings = settings
                AddHandler doc.PrintPage, Sub(s, e)
                                              Dim area As Rectangle = e.MarginBounds
                                              If AutoResize Then
                                                  Dim r As Double = Math.Min(area.Width / pages(i).Width, area.Height / pages(i).Height)
                                                  e.Graphics.DrawImage(pages(i), area.X, area.Y, CInt(pages(i).Width * r), CInt(pages(i).Height * r))
                                              Else
                                                  e.Graphics.DrawImage(pages(i), area.Location)
                                              End If
                                              i += 1
                                              e.HasMorePages = i <= last
                                          End Sub
                If i <= last Then doc.Print()
            End Using
            pages.ForEach(Sub(b) b.Dispose())
        End Sub

        Public Sub Close()
            pdf = Nothing
        End Sub
    End Class

End Namespace
