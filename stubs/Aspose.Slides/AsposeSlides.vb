' Stand-in for Aspose.Slides, which can't be had here (paid licence): only the members that 006
' calls. Slides are not rendered (no renderer here): a .pptx gives one landscape PDF page per
' slide holding the slide's text, written through PDFsharp 6.2.4 (AsposeStandIn.PdfFlow). Binary
' .ppt files are refused.
Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports AsposeStandIn

Namespace Aspose.Slides

    Public Enum FillType
        Solid
    End Enum

    ''' <summary>The licence call changes nothing here.</summary>
    Public Class License
        Public Sub SetLicense(ByVal licenseStream As Stream)
        End Sub
    End Class

    Public Class FillFormat
        Public Property Type As FillType
    End Class

    Public Class Background
        Public ReadOnly Property FillFormat As New FillFormat()
    End Class

    Public Class Slide
        Friend ReadOnly Text As String
        ''' <summary>
        ''' This flag and the background's fill type are stored but never read: Save writes only
        ''' each slide's text, whereas Aspose.Slides draws the background they choose.
        ''' </summary>
        Public Property FollowMasterBackground As Boolean = True
        Public ReadOnly Property Background As New Background()
        Friend Sub New(ByVal text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class Slides
        Friend ReadOnly List As New List(Of Slide)
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As Slide
            Get
                Return List(index)
            End Get
        End Property
    End Class

    Public Class Presentation
        Public ReadOnly Property Slides As New Slides()

        Public Sub New(ByVal stream As Stream)
            Dim bytes As Byte() = ReadAll(stream)
            If bytes.Length < 2 OrElse bytes(0) <> &H50 OrElse bytes(1) <> &H4B Then Throw New NotSupportedException("Only .pptx files are read by this stand-in.")
            Dim a As XNamespace = "http://schemas.openxmlformats.org/drawingml/2006/main"
            Using zip As New ZipArchive(New MemoryStream(bytes), ZipArchiveMode.Read)
                ' Slides come out in the order of the number in their part names, not in the order
                ' of the slide list in ppt/presentation.xml that Aspose.Slides follows, so a deck
                ' whose slides were reordered can come out in another order here.
                Dim entries = zip.Entries.Where(Function(e) Regex.IsMatch(e.FullName, "^ppt/slides/slide\d+\.xml$")).
                    OrderBy(Function(e) CInt(Regex.Match(e.FullName, "\d+").Value)).ToList()
                If entries.Count = 0 Then Throw New NotSupportedException("Unknown file format.")
                For Each e As ZipArchiveEntry In entries
                    Dim xml As XDocument = XDocument.Load(e.Open())
                    Slides.List.Add(New Slide(String.Join(vbLf, xml.Descendants(a + "p").Select(Function(p) String.Concat(p.Descendants(a + "t").Select(Function(t) t.Value))))))
                Next
            End Using
        End Sub

        Public Sub Save(ByVal stream As Stream, ByVal format As Export.SaveFormat)
            If format <> Export.SaveFormat.Pdf Then Throw New NotSupportedException("This stand-in saves PDF only.")
            Dim flow As New PdfFlow()
            For Each s As Slide In Slides.List
                flow.NewPage(720, 540)
                flow.AddText(s.Text, "Arial", 18)
            Next
            flow.Save(stream)
        End Sub
    End Class

End Namespace

Namespace Aspose.Slides.Pptx
    Public Class PresentationEx
        Inherits Presentation
        Public Sub New(ByVal stream As Stream)
            MyBase.New(stream)
        End Sub

        ''' <summary>The PDF options change nothing in this stand-in's plain pages.</summary>
        Public Overloads Sub Save(ByVal stream As Stream, ByVal format As Export.SaveFormat, ByVal options As Export.PdfOptions)
            Save(stream, format)
        End Sub
    End Class
End Namespace

Namespace Aspose.Slides.Export
    Public Enum SaveFormat
        Pdf
    End Enum

    Public Enum PdfTextCompression
        Flate
    End Enum

    Public Enum PdfCompliance
        Pdf15
    End Enum

    Public Class PdfOptions
        Public Property JpegQuality As Byte = 100
        Public Property SaveMetafilesAsPng As Boolean
        Public Property TextCompression As PdfTextCompression
        Public Property Compliance As PdfCompliance
    End Class
End Namespace
