' Stand-in for Aspose.Words, which can't be had here (paid licence): only the members that 006
' calls. A document is a list of sections of text lines and images. Loading keeps the text of plain
' text, HTML, MHTML (through MimeKit 4.18.2), RTF, DOCX and ODT files; it does not lay a Word file
' out as Word would (no renderer), and binary .doc files are refused. Saving writes a PDF through
' PDFsharp 6.2.4 (AsposeStandIn.PdfFlow).
Imports System.IO
Imports AsposeStandIn

Namespace Aspose.Words

    Public Enum SaveFormat
        Pdf = 40
    End Enum

    Public Enum LoadFormat
        Auto = 0
        Rtf = 30
        Mhtml = 51
    End Enum

    Public Enum BreakType
        SectionBreakNewPage
    End Enum

    ''' <summary>The licence call changes nothing here.</summary>
    Public Class License
        Public Sub SetLicense(ByVal licenseStream As Stream)
        End Sub
    End Class

    Public Class LoadOptions
        Public Property LoadFormat As LoadFormat
    End Class

    Public NotInheritable Class ConvertUtil
        Public Shared Function PixelToPoint(ByVal pixels As Double, ByVal resolution As Double) As Double
            Return pixels * 72.0 / resolution
        End Function
    End Class

    Public Class PageSetup
        Public Property PageWidth As Double = 595.3
        Public Property PageHeight As Double = 841.9
    End Class

    Public Class Font
        Public Property Name As String = "Arial"
        Public Property Size As Double = 11
    End Class

    Friend Class Block
        Public Text As String
        Public FontName As String
        Public Size As Double
        Public Image As Byte()
        Public X, Y, W, H As Double
    End Class

    Friend Class WordSection
        Public PageSetup As New PageSetup()
        Public Blocks As New List(Of Block)
    End Class

    Public Class Document
        Friend ReadOnly Sections As New List(Of WordSection) From {New WordSection()}
        Private layout As PdfFlow

        Public Sub New()
        End Sub

        Public Sub New(ByVal fileName As String)
            Me.New(New MemoryStream(File.ReadAllBytes(fileName)))
        End Sub

        Public Sub New(ByVal stream As Stream)
            Me.New(stream, New LoadOptions())
        End Sub

        Public Sub New(ByVal stream As Stream, ByVal loadOptions As LoadOptions)
            Dim text As String = DocumentText.Read(ReadAll(stream), loadOptions.LoadFormat)
            ' Every loaded file gets one section with the default page size and 11-point Arial,
            ' whatever page size and fonts the file sets, unlike Aspose.Words, which takes them
            ' from the file.
            Sections(0).Blocks.Add(New Block With {.Text = text, .FontName = "Arial", .Size = 11})
        End Sub

        ''' <summary>Lays the pages out again on the next save or page query.</summary>
        Public Sub UpdatePageLayout()
            layout = Nothing
        End Sub

        Friend Function Pages() As PdfFlow
            If layout Is Nothing Then
                Dim flow As New PdfFlow()
                For Each sec As WordSection In Sections
                    flow.NewPage(sec.PageSetup.PageWidth, sec.PageSetup.PageHeight)
                    For Each b As Block In sec.Blocks
                        If b.Image IsNot Nothing Then
                            flow.PlaceImage(b.Image, b.X, b.Y, b.W, b.H)
                        Else
                            flow.AddText(b.Text, b.FontName, b.Size)
                        End If
                    Next
                Next
                layout = flow
            End If
            Return layout
        End Function

        Public Sub Save(ByVal stream As Stream, ByVal saveOptions As Saving.SaveOptions)
            Save(stream, saveOptions.SaveFormat)
        End Sub

        Public Sub Save(ByVal stream As Stream, ByVal saveFormat As SaveFormat)
            If saveFormat <> SaveFormat.Pdf Then Throw New NotSupportedException("This stand-in saves PDF only.")
            Pages().Save(stream)
        End Sub

        Public Function GetPageInfo(ByVal pageIndex As Integer) As Rendering.PageInfo
            Dim p As FlowPage = Pages().Pages(pageIndex)
            Return New Rendering.PageInfo(p.Width, p.Height)
        End Function

        Public Function RenderToScale(ByVal pageIndex As Integer, ByVal graphics As System.Drawing.Graphics, ByVal x As Single, ByVal y As Single, ByVal scale As Single) As System.Drawing.SizeF
            Dim flow As PdfFlow = Pages()
            flow.Draw(pageIndex, graphics, x, y, scale)
            Dim p As FlowPage = flow.Pages(pageIndex)
            Return New System.Drawing.SizeF(CSng(p.Width * scale), CSng(p.Height * scale))
        End Function
    End Class

    Public Class DocumentBuilder
        Private ReadOnly doc As Document
        Public ReadOnly Property Font As New Font()

        Public Sub New(ByVal doc As Document)
            Me.doc = doc
        End Sub

        Private ReadOnly Property Section As WordSection
            Get
                Return doc.Sections(doc.Sections.Count - 1)
            End Get
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return Section.PageSetup
            End Get
        End Property

        Public Sub Writeln(ByVal text As String)
            Section.Blocks.Add(New Block With {.Text = text, .FontName = Font.Name, .Size = Font.Size})
            doc.UpdatePageLayout()
        End Sub

        Public Sub InsertHtml(ByVal html As String)
            Writeln(DocumentText.HtmlToText(html))
        End Sub

        ''' <summary>A new section starts on a new page, with the page size of the one before.</summary>
        Public Sub InsertBreak(ByVal breakType As BreakType)
            Dim sec As New WordSection()
            sec.PageSetup.PageWidth = Section.PageSetup.PageWidth
            sec.PageSetup.PageHeight = Section.PageSetup.PageHeight
            doc.Sections.Add(sec)
            doc.UpdatePageLayout()
        End Sub

        ''' <summary>Places the image at left, top (points from the page's corner) with the size given.</summary>
        Public Function InsertImage(ByVal image As System.Drawing.Image, ByVal horzPos As Drawing.RelativeHorizontalPosition, ByVal left As Double,
                                    ByVal vertPos As Drawing.RelativeVerticalPosition, ByVal top As Double, ByVal width As Double, ByVal height As Double,
                                    ByVal wrapType As Drawing.WrapType) As Drawing.Shape
            Dim ms As New MemoryStream()
            ' The active frame is copied first, so that a page of a multi-page TIFF goes in as itself.
            Using frame As New System.Drawing.Bitmap(image)
                frame.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            End Using
            ' horzPos, vertPos and wrapType are ignored. The image is drawn at left, top on the
            ' page the flow has reached, and text on that page is not moved aside, so it can run
            ' over the image. With WrapType.Square, Aspose.Words wraps the text around the image's
            ' box.
            Section.Blocks.Add(New Block With {.Image = ms.ToArray(), .X = left, .Y = top, .W = width, .H = height})
            doc.UpdatePageLayout()
            Return New Drawing.Shape()
        End Function
    End Class

End Namespace

Namespace Aspose.Words.Saving
    Public Class SaveOptions
        Public Property SaveFormat As SaveFormat
        Public Property PrettyFormat As Boolean

        Public Shared Function CreateSaveOptions(ByVal saveFormat As SaveFormat) As SaveOptions
            Return New SaveOptions With {.SaveFormat = saveFormat}
        End Function
    End Class
End Namespace

Namespace Aspose.Words.Rendering
    Public Class PageInfo
        Public ReadOnly Property WidthInPoints As Single
        Public ReadOnly Property HeightInPoints As Single

        Friend Sub New(ByVal width As Double, ByVal height As Double)
            WidthInPoints = CSng(width)
            HeightInPoints = CSng(height)
        End Sub

        Public Function GetSizeInPixels(ByVal scale As Single, ByVal dpi As Single) As System.Drawing.Size
            Return New System.Drawing.Size(CInt(WidthInPoints * scale * dpi / 72.0F), CInt(HeightInPoints * scale * dpi / 72.0F))
        End Function
    End Class
End Namespace

Namespace Aspose.Words.Drawing
    Public Enum RelativeHorizontalPosition
        Page
    End Enum

    Public Enum RelativeVerticalPosition
        Page
    End Enum

    Public Enum WrapType
        Square
    End Enum

    ''' <summary>What InsertImage gives back; 006 reads nothing of it.</summary>
    Public Class Shape
    End Class
End Namespace
