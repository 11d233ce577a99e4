' Stand-in for the old Aspose.Pdf.Generator API (paid licence, not to be had here): only the members
' that 006 calls. Sections of images and text are laid out one after the other and written as a PDF
' through PDFsharp 6.2.4 (AsposeStandIn.PdfFlow).
Imports System.IO
Imports AsposeStandIn

Namespace Aspose.Pdf.Generator

    Public Enum AlignmentType
        Left
    End Enum

    Public Enum HyperlinkType
        Web
    End Enum

    Public Enum ImageFileType
        Jpeg = 2
    End Enum

    Public Class Pdf
        Public Property IsLandscape As Boolean
        Public ReadOnly Property Sections As New Sections(Me)

        Public Sub Save(ByVal output As Stream)
            Dim flow As New PdfFlow()
            For Each sec As Section In Sections.List
                flow.MarginLeft = sec.PageSetup.Margin.Left
                flow.MarginRight = sec.PageSetup.Margin.Right
                flow.MarginTop = sec.PageSetup.Margin.Top
                flow.MarginBottom = sec.PageSetup.Margin.Bottom
                flow.NewPage(sec.PageSetup.PageWidth, sec.PageSetup.PageHeight)
                For Each para As Paragraph In sec.Paragraphs.List
                    para.Lay(flow)
                Next
            Next
            flow.Save(output)
        End Sub
    End Class

    Public Class Sections
        Private ReadOnly owner As Pdf
        Friend ReadOnly List As New List(Of Section)
        Friend Sub New(ByVal owner As Pdf)
            Me.owner = owner
        End Sub

        Public Function Add() As Section
            Dim sec As New Section()
            sec.IsLandscape = owner.IsLandscape
            List.Add(sec)
            Return sec
        End Function

        Public Sub Add(ByVal sec As Section)
            List.Add(sec)
        End Sub
    End Class

    Public Class Section
        Private landscape As Boolean
        Public ReadOnly Property PageSetup As New PageSetup()
        Public ReadOnly Property Paragraphs As New Paragraphs()

        ''' <summary>Turns the page so that its longer side is across when True.</summary>
        Public Property IsLandscape As Boolean
            Get
                Return landscape
            End Get
            Set(value As Boolean)
                landscape = value
                Dim w As Double = PageSetup.PageWidth, h As Double = PageSetup.PageHeight
                If (value And w < h) Or (Not value And w > h) Then
                    PageSetup.PageWidth = h
                    PageSetup.PageHeight = w
                End If
            End Set
        End Property
    End Class

    Public Class PageSetup
        Public Property PageWidth As Double = 595.3
        Public Property PageHeight As Double = 841.9
        Public ReadOnly Property Margin As New MarginInfo()
    End Class

    Public Class MarginInfo
        Public Property Left As Double = 72
        Public Property Right As Double = 72
        Public Property Top As Double = 72
        Public Property Bottom As Double = 72
    End Class

    Public Class Paragraphs
        Friend ReadOnly List As New List(Of Paragraph)
        Public Sub Add(ByVal paragraph As Paragraph)
            List.Add(paragraph)
        End Sub
    End Class

    Public MustInherit Class Paragraph
        Friend MustOverride Sub Lay(ByVal flow As PdfFlow)
    End Class

    Public Class Image
        Inherits Paragraph
        Public ReadOnly Property ImageInfo As New ImageInfo()

        Public Sub New()
        End Sub

        Public Sub New(ByVal section As Section)
        End Sub

        Friend Overrides Sub Lay(ByVal flow As PdfFlow)
            If ImageInfo.ImageStream Is Nothing Then Return
            ImageInfo.ImageStream.Position = 0
            Dim bytes As Byte() = ReadAll(ImageInfo.ImageStream)
            Dim w As Double = ImageInfo.FixWidth, h As Double = ImageInfo.FixHeight
            If w <= 0 Or h <= 0 Then
                Using pic As System.Drawing.Image = System.Drawing.Image.FromStream(New MemoryStream(bytes))
                    w = pic.Width * 72.0 / pic.HorizontalResolution
                    h = pic.Height * 72.0 / pic.VerticalResolution
                End Using
            End If
            flow.AddImage(bytes, w, h)
        End Sub
    End Class

    Public Class ImageInfo
        Public Property ImageFileType As ImageFileType
        Public Property ImageStream As Stream
        Public Property FixHeight As Double
        Public Property FixWidth As Double
        Public Property ImageBorder As BorderInfo
        Public Property Title As String
    End Class

    ''' <summary>Images are laid out without a border here.</summary>
    Public Class BorderInfo
        Public Sub New(ByVal sides As Integer)
        End Sub
    End Class

    Public Class Color
        Friend ReadOnly Value As System.Drawing.Color
        Public Sub New(ByVal r As Byte, ByVal g As Byte, ByVal b As Byte)
            Value = System.Drawing.Color.FromArgb(r, g, b)
        End Sub
    End Class

    Public Class Text
        Inherits Paragraph
        Private ReadOnly content As String
        Public ReadOnly Property TextInfo As New TextInfo()
        Public ReadOnly Property Segments As New Segments()

        Public Sub New()
        End Sub

        Public Sub New(ByVal content As String)
            Me.content = content
        End Sub

        Friend Overrides Sub Lay(ByVal flow As PdfFlow)
            Dim all As String = content & String.Concat(Segments.List.Select(Function(s) s.Content))
            ' The first segment that has a hyperlink lends its URL to the whole paragraph, its own
            ' content included, whereas Aspose links only that segment's text.
            Dim link As Segment = Segments.List.FirstOrDefault(Function(s) s.Hyperlink IsNot Nothing)
            flow.AddText(all, TextInfo.FontName, TextInfo.FontSize, False, TextInfo.IsTrueTypeFontItalic, TextInfo.IsUnderline,
                         If(TextInfo.Color Is Nothing, System.Drawing.Color.Black, TextInfo.Color.Value),
                         If(TextInfo.BackgroundColor Is Nothing, System.Drawing.Color.Empty, TextInfo.BackgroundColor.Value),
                         If(link Is Nothing, Nothing, link.Hyperlink.Url))
        End Sub
    End Class

    Public Class TextInfo
        Public Property FontName As String
        Public Property FontSize As Single = 12
        Public Property Color As Color
        Public Property IsUnderline As Boolean
        Public Property Alignment As AlignmentType
        Public Property IsTrueTypeFontItalic As Boolean
        Public Property BackgroundColor As Color
    End Class

    Public Class Segments
        Friend ReadOnly List As New List(Of Segment)
        Public Function Add(ByVal content As String) As Segment
            Dim s As New Segment With {.Content = content}
            List.Add(s)
            Return s
        End Function
    End Class

    Public Class Segment
        Public Property Content As String
        Public Property Hyperlink As Hyperlink
    End Class

    Public Class Hyperlink
        Public Property LinkType As HyperlinkType
        Public Property Url As String
    End Class

End Namespace
