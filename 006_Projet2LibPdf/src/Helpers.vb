Imports System.IO

Namespace My
    Partial Friend Class MyApplication
        ' The string for this id is hidden in the first commit and is not decoded.
        Friend Shared Function LookupString(ByVal id As Integer) As String
            Return String.Empty
        End Function
    End Class
End Namespace

Namespace Global.Helpers
    Friend NotInheritable Class AppHelpers
        ''' <summary>
        ''' key1 Xor key2 = 65: the folder of a path; 66: the file name without its extension;
        ''' 67: the text read from a PDF, without the spaces and line breaks around it.
        ''' </summary>
        Friend Shared Function GetPathPart(ByVal value As String, ByVal key1 As Integer, ByVal key2 As Integer) As String
            Select Case key1 Xor key2
                Case 65
                    Return Path.GetDirectoryName(value)
                Case 66
                    Return Path.GetFileNameWithoutExtension(value)
                Case Else
                    Return Trim(value)
            End Select
        End Function

        ''' <summary>A generator image holding the picture as JPEG.</summary>
        Friend Shared Function ToPdfImage(ByVal img As Image, ByVal key1 As Integer, ByVal key2 As Integer) As Aspose.Pdf.Generator.Image
            Dim pdfImg As New Aspose.Pdf.Generator.Image()
            Dim ms As New MemoryStream()
            img.Save(ms, Imaging.ImageFormat.Jpeg)
            pdfImg.ImageInfo.ImageStream = ms
            Return pdfImg
        End Function
    End Class
End Namespace

Partial Public Class PdfFile
    ''' <summary>Readies a new workbook's first sheet.</summary>
    Friend Shared Sub InitializeWorkbook(ByVal wb As Aspose.Cells.Workbook, ByVal key1 As Integer, ByVal key2 As Integer)
        wb.Worksheets(0).Cells.CreateRange(0, 0, 1, 1)
    End Sub
End Class

Partial Public Class OfficeToPdfConverter
    ''' <summary>key1 Xor key2 = 86 sets the formula parsing flag of the load options, 87 the cached values flag.</summary>
    Friend Shared Sub SetLoadOptions(ByVal opt As Aspose.Cells.LoadOptions, ByVal value As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        If (key1 Xor key2) = 86 Then
            opt.ParsingFormulaOnOpen = value
        Else
            opt.KeepCachedValues = value
        End If
    End Sub

    ''' <summary>key1 Xor key2 = 105 sets the top margin, 106 the bottom one.</summary>
    Friend Shared Sub SetVerticalMargin(ByVal margin As Aspose.Pdf.Generator.MarginInfo, ByVal value As Double, ByVal key1 As Integer, ByVal key2 As Integer)
        If (key1 Xor key2) = 105 Then
            margin.Top = value
        Else
            margin.Bottom = value
        End If
    End Sub
End Class

Partial Public Class CAspose
    ''' <summary>72 points to the inch: 300 pixels at 150 dpi are 144 points.</summary>
    Friend Shared Function PixelsToPoints(ByVal pixels As Double, ByVal resolution As Double, ByVal key1 As Integer, ByVal key2 As Integer) As Double
        Return pixels * 72.0 / resolution
    End Function
End Class
