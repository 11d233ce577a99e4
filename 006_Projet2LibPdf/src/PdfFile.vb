' Wraps the Aspose PDF facades and generator for PDF work on byte arrays: registering licences
' from one stream, building a landscape PDF that pairs each bitmap with a link and a title,
' rendering a PDF to a bitmap, extracting text or the first embedded image, concatenating two PDFs
' and printing. PDFs move in and out as Byte arrays, which each method wraps in MemoryStreams and
' closes before it returns. The class has no fields, so no call depends on state left by another.
' getWH is the sizing helper that saveImagesInPdf calls for each bitmap.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports Aspose.Pdf.Facades
Imports Helpers
Public Class PdfFile
    ' Windows only: under Mono the handle is no GDI object and gdi32 has no DeleteObject.
    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Boolean
    ''' <summary>
    ''' Feeds one licence stream to five Aspose products in turn. Each SetLicense reads the stream
    ''' forward, so the stream is rewound to the start (origin 0 is SeekOrigin.Begin) before the
    ''' next one, which requires a seekable stream. Any exception ends the sequence and yields
    ''' False, and licences set before the failure stay set.
    ''' </summary>
    Public Function setLicenses(ByVal licStream As Stream) As Boolean
        Dim licWord As New Aspose.Words.License
        Dim licCells As New Aspose.Cells.License
        Dim licPdf As New Aspose.Pdf.License
        Dim licSlides As New Aspose.Slides.License
        Dim licEmail As New Aspose.Email.License
        Try
            licCells.SetLicense(licStream)
            licStream.Seek(0, 0)
            licEmail.SetLicense(licStream)
            licStream.Seek(0, 0)
            licPdf.SetLicense(licStream)
            licStream.Seek(0, 0)
            licStream.Seek(0, 0)
            licSlides.SetLicense(licStream)
            licStream.Seek(0, 0)
            licWord.SetLicense(licStream)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Image.Save(String) writes the bitmap in its own raw format; the extension of the file name
    ''' does not choose the format.
    ''' </summary>
    Public Sub convertImgBytesToFile(ByVal img As Bitmap, ByVal filename As String)
        img.Save(filename)
    End Sub

    Sub New()

    End Sub
    Public Sub Dispose()
    End Sub

    ''' <summary>
    ''' Builds a one-section landscape PDF with four paragraphs per bitmap and returns it through
    ''' m_bPdf, with 1 on success and -1 when saving fails. ImageUrl and ImageTitle are indexed in
    ''' step with ImageBitmapList, so they need at least as many entries; a shortfall throws before
    ''' the Try and is not turned into -1. A null or empty bitmap list still saves a PDF with an
    ''' empty section.
    ''' </summary>
    Public Function saveImagesInPdf(ByVal ImageUrl() As String, ByVal ImageBitmapList() As Bitmap, ByVal ImageTitle() As String, ByRef m_bPdf() As Byte) As Integer
        Dim pdfImg As Aspose.Pdf.Generator.Image
        Dim pdfText As Aspose.Pdf.Generator.Text
        Dim i As Integer
        Dim pdfLink As Aspose.Pdf.Generator.Segment

        Dim width, height As Double

        Dim byteReader As BinaryReader
        Dim retVal As Integer
        Dim ms As MemoryStream
        Dim pdf As Aspose.Pdf.Generator.Pdf
        Dim MyGeneratorSection As Aspose.Pdf.Generator.Section
        ' Holds the GDI+ copies handed to the PDF generator so that they are disposed in Finally,
        ' only after pdf.Save has run.
        Dim pdfImages As New System.Collections.Generic.List(Of Image)


        ms = New MemoryStream
        pdf = New Aspose.Pdf.Generator.Pdf

        pdf.IsLandscape = True
        MyGeneratorSection = pdf.Sections.Add

        With MyGeneratorSection
            .IsLandscape = True
            OfficeToPdfConverter.SetVerticalMargin(.PageSetup.Margin, 10, 254, 151)
            OfficeToPdfConverter.SetVerticalMargin(.PageSetup.Margin, 10, 616, 514)

            If IsNothing(ImageBitmapList) Then

            Else
                If Not ImageBitmapList.Length > 0 Then

                Else
                    ' Each bitmap is copied twice through an HBITMAP. The first copy only supplies
                    ' pixel size and resolution to getWH and is disposed at once; the second is
                    ' the one embedded in the PDF.
                    For i = 0 To (ImageBitmapList.Length - 1)
                        ' On récupére les dimensions de l'image par rapport à la taille de la page
                        Dim hBmp As IntPtr = ImageBitmapList(i).GetHbitmap()
                        Dim imWH As Image = Image.FromHbitmap(hBmp)
                        If Environment.OSVersion.Platform = PlatformID.Win32NT Then DeleteObject(hBmp)
                        getWH(.PageSetup, imWH, width, height)
                        imWH.Dispose()
                        'On initialise l'image standard.
                        hBmp = ImageBitmapList(i).GetHbitmap()
                        Dim imPdf As Image = Image.FromHbitmap(hBmp)
                        If Environment.OSVersion.Platform = PlatformID.Win32NT Then DeleteObject(hBmp)
                        pdfImages.Add(imPdf)
                        pdfImg = AppHelpers.ToPdfImage(imPdf, 211, 195)
                        pdfImg.ImageInfo.ImageFileType = CType(2, Aspose.Pdf.Generator.ImageFileType)
                        ' On met la hauteur de l'image par rapport à la taille de l'image trouvée précédemment
                        pdfImg.ImageInfo.FixHeight = height
                        pdfImg.ImageInfo.FixWidth = width
                        pdfImg.ImageInfo.ImageBorder = New Aspose.Pdf.Generator.BorderInfo(15)
                        pdfImg.ImageInfo.Title = "Afficher l'image"
                        .Paragraphs.Add(pdfImg)
                        ' The second paragraph is the URL as blue (RGB 0,0,200), underlined,
                        ' 9-point Arial text whose single segment is a web hyperlink to that same
                        ' URL.
                        pdfText = New Aspose.Pdf.Generator.Text
                        pdfText.TextInfo.FontName = "Arial"
                        pdfText.TextInfo.FontSize = 9
                        pdfText.TextInfo.Color = New Aspose.Pdf.Generator.Color(CByte(0), CByte(0), CByte(200))
                        pdfText.TextInfo.IsUnderline = True
                        pdfText.TextInfo.Alignment = Aspose.Pdf.Generator.AlignmentType.Left
                        pdfLink = pdfText.Segments.Add(ImageUrl(i))
                        pdfLink.Hyperlink = New Aspose.Pdf.Generator.Hyperlink
                        pdfLink.Hyperlink.LinkType = Aspose.Pdf.Generator.HyperlinkType.Web
                        pdfLink.Hyperlink.Url = ImageUrl(i)
                        .Paragraphs.Add(pdfText)
                        ' On ajoute un titre à l'image.
                        pdfText = New Aspose.Pdf.Generator.Text(ImageTitle(i))
                        pdfText.TextInfo.FontName = "Arial"
                        pdfText.TextInfo.FontSize = 10
                        pdfText.TextInfo.IsTrueTypeFontItalic = True
                        pdfText.TextInfo.Alignment = Aspose.Pdf.Generator.AlignmentType.Left
                        pdfText.TextInfo.BackgroundColor = New Aspose.Pdf.Generator.Color(CByte(200), CByte(200), CByte(200))
                        .Paragraphs.Add(pdfText)
                        pdfText = New Aspose.Pdf.Generator.Text("Afficher l'image")
                        .Paragraphs.Add(pdfText)

                    Next
                End If
            End If

        End With

        ' Only saving and copying are guarded here; any exception in them gives -1.
        Try

            pdf.Save(ms)
            ReDim m_bPdf(ms.Length - 1)
            Dim byteStream As Stream

            byteStream = ms
            byteReader = New BinaryReader(byteStream)
            With byteReader
                ' Saving leaves the stream at its end, so Position is reset to 0 before ReadBytes
                ' copies all ms.Length bytes into a new array, which is assigned to m_bPdf.
                .BaseStream.Position = 0
                m_bPdf = .ReadBytes(ms.Length)
                .Close()
                byteReader = Nothing
            End With
            retVal = 1
        Catch ex As Exception
            retVal = -1
        Finally
            ' Finally runs on success and on failure alike, disposing the embedded images and the
            ' memory stream.
            pdf = Nothing
            For Each imDone As Image In pdfImages
                imDone.Dispose()
            Next
            ms.Close()
            ms.Dispose()
            ms = Nothing
            pdfImg = Nothing
            pdfText = Nothing
        End Try
        Return retVal
    End Function

    ''' <summary>Obtient les dimensions de l'image par rapport à la taille de la page PdfDoc</summary>
    ''' <param name="PS"></param>Dimensions de la page du pdf
    ''' <param name="im"></param> Image à afficher
    ''' <param name="WW"></param> Largeur de l'image
    ''' <param name="HH"></param>Hauteur de l'image
    ''' <remarks></remarks>
    Public Sub getWH(ByVal PS As Aspose.Pdf.Generator.PageSetup, ByVal im As Image, ByRef WW As Double, ByRef HH As Double)
        'les dimentions de la page moins les marges
        WW = PS.PageWidth - PS.Margin.Left - PS.Margin.Right - 10
        ' Both dimensions are the page size less the left/right or top/bottom margins and a
        ' further 10: the largest box the image may fill.
        HH = PS.PageHeight - PS.Margin.Top - PS.Margin.Bottom - 10
        'les dimentions de l'image
        Dim qw As Double = CAspose.PixelsToPoints(im.Width, im.HorizontalResolution, 721, 753)
        Dim qh As Double = CAspose.PixelsToPoints(im.Height, im.VerticalResolution, 781, 813)

        ' An image strictly smaller than the box in both directions keeps its size; otherwise it
        ' is scaled by the smaller of the two ratios, so it fills one side exactly. Example: a box
        ' of 500 by 400 and an image of 1000 by 400 give Rw 0.5 and Rh 1.0, so WW stays 500 and HH
        ' becomes 500 * 400 / 1000 = 200. Equal sizes take the scaling branch and come out
        ' unchanged.
        If qw < WW And qh < HH Then
            WW = qw
            HH = qh
        Else
            Dim Rw As Double = WW / qw
            Dim Rh As Double = HH / qh
            If Rw < Rh Then
                HH = WW * (qh / qw)
            Else
                WW = HH * (qw / qh)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Renders the PDF through PdfConverter and keeps only the first image produced, so later pages
    ''' are ignored. When the converter yields no image, imgStream stays empty and the Bitmap
    ''' constructor throws out of this method.
    ''' </summary>
    Public Function getImageFromPdf(ByVal bFile As Byte(), ByRef img As Bitmap) As Boolean
        Dim strm As MemoryStream
        Dim pdfConv As PdfConverter
        strm = New MemoryStream(bFile)
        pdfConv = New PdfConverter()
        pdfConv.BindPdf(strm)
        Dim imgStream As MemoryStream = Nothing
        pdfConv.DoConvert()
        imgStream = New MemoryStream()
        If pdfConv.HasNextImage() Then
            pdfConv.GetNextImage(imgStream)
        End If
        pdfConv.Close()
        ' GDI+ needs the source stream for the whole lifetime of a Bitmap built from it, so the
        ' image is copied into a new Bitmap before imgStream is closed.
        Using tmpImg As New Bitmap(imgStream)
            img = New Bitmap(tmpImg)
        End Using
        strm.Close()
        imgStream.Close()
        strm.Dispose()
        imgStream.Dispose()
        strm = Nothing
        imgStream = Nothing
        Return True
    End Function


    ''' <summary>
    ''' Null input returns Nothing. Otherwise PdfExtractor writes the document's text into a second
    ''' stream, which is rewound and read back whole with a StreamReader before
    ''' AppHelpers.GetPathPart processes it with the arguments as given.
    ''' </summary>
    Public Function getAscii(ByVal m_bPdf As Byte()) As String
        Dim str As String
        Dim strm As MemoryStream
        Dim NewStream As MemoryStream
        Dim extractor As PdfExtractor
        Dim sr As StreamReader
        If IsNothing(m_bPdf) Then
            Return Nothing
        Else
            strm = New MemoryStream(m_bPdf)
            NewStream = New MemoryStream()
            extractor = New PdfExtractor()
            extractor.BindPdf(strm)
            extractor.DoExtractText()
            extractor.GetText(NewStream)
            NewStream.Position = 0
            sr = New StreamReader(NewStream)
            str = AppHelpers.GetPathPart(sr.ReadToEnd(), 610, 545)
            sr.Close()
            strm.Close()
            NewStream.Close()
            strm.Dispose()
            NewStream.Dispose()
            sr.Dispose()
            strm = Nothing
            NewStream = Nothing
            sr = Nothing
            Return str
        End If
    End Function
    ''' <summary>
    ''' Extracts text through the Document API instead: a TextAbsorber visits every page, and its
    ''' accumulated Text is returned with no further processing. Null input returns Nothing.
    ''' </summary>
    Public Function getAscii2(ByVal m_bPdf As Byte()) As String
        Dim str As String
        Dim strm As MemoryStream
        Dim pdfDoc As Aspose.Pdf.Document
        Dim absorb As Aspose.Pdf.Text.TextAbsorber

        If IsNothing(m_bPdf) Then
            Return Nothing
        Else
            strm = New MemoryStream(m_bPdf)
            pdfDoc = New Aspose.Pdf.Document(strm)
            absorb = New Aspose.Pdf.Text.TextAbsorber()
            pdfDoc.Pages.Accept(absorb)
            str = absorb.Text
            strm.Close()
            strm.Dispose()
            strm = Nothing
            Return str
        End If
    End Function



    ''' <summary>
    ''' The source streams are opened read-only over the two arrays. The combined PDF is copied into
    ''' bFile only when Concatenate reports success; otherwise bFile keeps whatever the caller
    ''' passed.
    ''' </summary>
    Public Function concatene(ByVal bPdf1 As Byte(), ByVal bPdf2 As Byte(), ByRef bFile As Byte()) As Boolean
        Dim strm As MemoryStream
        Dim strm2 As MemoryStream
        Dim newStrm As MemoryStream
        strm = New MemoryStream(bPdf1, False)
        strm2 = New MemoryStream(bPdf2, False)
        newStrm = New MemoryStream
        Dim editor As PdfFileEditor = New PdfFileEditor()
        If editor.Concatenate(strm, strm2, newStrm) Then
            ' The output stream is rewound so that Read starts at its first byte.
            newStrm.Position = 0
            ReDim bFile(newStrm.Length - 1)
            newStrm.Read(bFile, 0, newStrm.Length)
        End If
        newStrm.Close()
        strm.Close()
        strm2.Close()
        newStrm.Dispose()
        strm.Dispose()
        strm2.Dispose()
        newStrm = Nothing
        strm = Nothing
        strm2 = Nothing
        Return True
    End Function
    ''' <summary>
    ''' Extracts only the first image embedded in the PDF into bFile and returns True. bFile is
    ''' cleared first, so a PDF with no image, or any extraction error, leaves it Nothing and
    ''' returns False.
    ''' </summary>
    Public Function readWrite(ByVal bPdf1 As Byte(), ByRef bFile As Byte()) As Boolean
        Dim strm As MemoryStream
        Dim newStrm As MemoryStream
        Dim extractor As PdfExtractor

        strm = New MemoryStream(bPdf1, False)
        newStrm = New MemoryStream

        bFile = Nothing

        Try
            extractor = New PdfExtractor()
            extractor.BindPdf(strm)
            extractor.DoExtractImages()
            extractor.GetNextImage(newStrm)
            If newStrm.Length > 0 Then
                ReDim bFile((newStrm.Length - 1))
                newStrm.Read(bFile, 0, newStrm.Length)
                ' ToArray copies the stream's whole content regardless of Position, and its array
                ' is the one kept in bFile.
                bFile = newStrm.ToArray()
                readWrite = True
            Else
                readWrite = False
            End If
        Catch ex As Exception
            readWrite = False
        Finally
            strm.Close()
            newStrm.Close()
            strm.Dispose()
            newStrm.Dispose()
            strm = Nothing
            newStrm = Nothing
        End Try



    End Function

    ''' <summary>
    ''' Prints the whole PDF without a print dialog, scaled to fit. Null or empty input returns
    ''' Nothing, which a Boolean function delivers as False, and a printing error also gives False.
    ''' </summary>
    Public Function printWithoutSetup(ByVal m_bPdf As Byte()) As Boolean
        Dim strm As MemoryStream
        Dim viewer As Aspose.Pdf.Facades.PdfViewer
        If IsNothing(m_bPdf) Then
            Return Nothing
        ElseIf Not m_bPdf.Length > 0 Then
            Return Nothing

        End If
        strm = New MemoryStream(m_bPdf)

        Try
            viewer = New Aspose.Pdf.Facades.PdfViewer
            viewer.BindPdf(strm)
            viewer.FitWindow = True
            viewer.AutoResize = True
            viewer.PrintPageDialog = False
            viewer.PrintDocument()
            viewer.Close()
            Return True
        Catch ex As Exception
            Return False
        Finally
            strm.Close()
            strm.Dispose()
            strm = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Works as printWithoutSetup does, except that the printer, page range and other print options
    ''' come from ps.
    ''' </summary>
    Public Function printWithSetup(ByVal ps As PrinterSettings, ByVal m_bPdf As Byte()) As Boolean
        Dim strm As MemoryStream
        Dim viewer As Aspose.Pdf.Facades.PdfViewer
        If IsNothing(m_bPdf) Then
            Return Nothing
        ElseIf Not m_bPdf.Length > 0 Then
            Return Nothing

        End If
        strm = New MemoryStream(m_bPdf)

        Try
            viewer = New Aspose.Pdf.Facades.PdfViewer
            viewer.BindPdf(strm)
            viewer.FitWindow = True
            viewer.AutoResize = True
            viewer.PrintPageDialog = False
            viewer.PrintDocumentWithSettings(ps)
            viewer.Close()
            Return True

        Catch ex As Exception
            Return False

        Finally
            strm.Close()
            strm.Dispose()
            strm = Nothing
        End Try
    End Function
End Class
