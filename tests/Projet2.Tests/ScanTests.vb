Imports System.Drawing
Imports System.IO
Imports System.Text
Imports Projet2LibScan
Imports Xunit

' The scanner folder is set through the environment, so the tests that use it run one at a time.
<CollectionDefinition("scanner", DisableParallelization:=True)>
Public Class ScannerCollection
End Class

''' <summary>
''' The tests build their own TIFF, PNG and PDF data and read results back with System.Drawing and
''' PdfPig. The scanning tests feed ScanViewDoc a folder of images made by NewFolder.
''' </summary>
<Collection("scanner")>
Public Class ScanTests

#Region "Data made here"
    ''' <summary>An uncompressed two-page RGB TIFF: a red 30x20 page, then a blue 20x30 one.</summary>
    Private Shared Function TwoPageTiff() As Byte()
        ' Width, height and colour of each page. The second page swaps the sizes of the first.
        Dim pages = {Tuple.Create(30, 20, Color.Red), Tuple.Create(20, 30, Color.Blue)}
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        ' The offsets written below count from the start of the stream, which holds these eight
        ' bytes when the first page begins.
        w.Write(New Byte() {73, 73, 42, 0, 8, 0, 0, 0})
        For p As Integer = 0 To 1
            Dim pw = pages(p).Item1, ph = pages(p).Item2, c = pages(p).Item3
            ' Each page is a 2-byte entry count, 9 entries of 12 bytes and a 4-byte link, followed
            ' by its pixels. For the first page this gives 8 + 2 + 108 + 4 = 122, so its pixel
            ' data starts at 122.
            Dim dataPos = ms.Position + 2 + 9 * 12 + 4
            ' The entries carry the page width and height, the position of the pixel data and its
            ' length at three bytes a pixel: 30 × 20 × 3 = 1800 for the first page.
            Dim tags = {({256, 3, 1, pw}), ({257, 3, 1, ph}), ({258, 3, 1, 8}), ({259, 3, 1, 1}), ({262, 3, 1, 2}),
                        ({273, 4, 1, CInt(dataPos)}), ({277, 3, 1, 3}), ({278, 3, 1, ph}), ({279, 4, 1, pw * ph * 3})}
            w.Write(CShort(tags.Length))
            For Each t In tags
                w.Write(CShort(t(0))) : w.Write(CShort(t(1))) : w.Write(t(2))
                ' Entries whose second field is 3 store the value in 16 bits padded with two zero
                ' bytes, the others in 32 bits. Every entry is therefore 12 bytes, which keeps
                ' dataPos right.
                If t(1) = 3 Then w.Write(CShort(t(3))) : w.Write(CShort(0)) Else w.Write(t(3))
            Next
            ' The first page links to the byte after its pixels, 122 + 1800 = 1922, where the
            ' second page's entries are written. The last page writes 0 instead.
            w.Write(If(p = 0, CInt(dataPos + pw * ph * 3), 0))
            For i As Integer = 1 To pw * ph
                ' Pixels are written in red, green, blue order, one uniform colour per page.
                w.Write(New Byte() {c.R, c.G, c.B})
            Next
        Next
        Return ms.ToArray()
    End Function

    Private Shared Function Png(ByVal w As Integer, ByVal h As Integer, ByVal c As Color) As Byte()
        Using b As New Bitmap(w, h), g = Graphics.FromImage(b), ms As New MemoryStream
            g.Clear(c)
            b.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>A PDF with one line of Helvetica text a page.</summary>
    Friend Shared Function TextPdf(ParamArray lines As String()) As Byte()
        ' Objects 1 to 3 are the catalog, a placeholder for the page tree (filled once the pages
        ' are known) and the font. Each line then adds a content stream and a page.
        Dim objs As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>", "", "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>"}
        Dim kids As New List(Of String)
        For Each l In lines
            Dim content = "BT /F1 14 Tf 72 700 Td (" & l & ") Tj ET"
            ' The length is the character count, which equals the byte count because the result is
            ' encoded as ASCII.
            objs.Add("<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content & vbLf & "endstream")
            ' Built after the stream is added, so objs.Count is the stream's object number. For
            ' the first line the stream is object 4 and this page is object 5.
            objs.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Resources << /Font << /F1 3 0 R >> >> /Contents " & objs.Count & " 0 R >>")
            kids.Add(objs.Count & " 0 R")
        Next
        ' The page tree lists every page added, so two lines give /Kids [5 0 R 7 0 R] /Count 2.
        objs(1) = "<< /Type /Pages /Kids [" & String.Join(" ", kids) & "] /Count " & kids.Count & " >>"
        Dim sb As New StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i As Integer = 0 To objs.Count - 1
            ' Each object's offset is the builder's length before it. This is also its byte
            ' offset, since every character becomes one byte.
            offsets.Add(sb.Length)
            sb.Append(i + 1 & " 0 obj" & vbLf & objs(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref = sb.Length
        ' The cross-reference table counts object 0, the free head entry, plus every object.
        sb.Append("xref" & vbLf & "0 " & objs.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
        offsets.ForEach(Sub(o) sb.Append(o.ToString("0000000000") & " 00000 n " & vbLf))
        ' startxref gives the table's own offset, recorded just before the table was written.
        sb.Append("trailer << /Size " & objs.Count + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF")
        Return Encoding.ASCII.GetBytes(sb.ToString())
    End Function

    Private Shared Function Pages(ByVal pdf As Byte()) As Integer
        Using d = UglyToad.PdfPig.PdfDocument.Open(pdf)
            Return d.NumberOfPages
        End Using
    End Function

    ''' <summary>
    ''' Each call makes a new empty folder and points the variable at it. The scanning tests also
    ''' pass the same folder to ScanViewDoc.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "scan-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Environment.SetEnvironmentVariable("GdPictureScanFolder", dir)
        Return dir
    End Function
#End Region

    <Fact>
    Public Sub ImgDocKeepsBothPagesOfATiffAndGivesAJpegOfTheFirst()
        ' GetTempFileName creates an empty file, which is then overwritten with the TIFF.
        Dim file = Path.GetTempFileName()
        IO.File.WriteAllBytes(file, TwoPageTiff())
        Dim doc As New ImgDoc("", "")
        Dim tiff() As Byte = Nothing
        ' The empty paper name is the one the hidden paper names leave (A3 sizes).
        Assert.True(doc.getImgTiff(file, "", tiff))
        Using img = Image.FromStream(New MemoryStream(tiff))
            ' Both pages survive in the returned TIFF.
            Assert.Equal(2, img.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page))
        End Using
        ' Preset to a non-zero value so the check below shows that getBytesJpeg resets it.
        Dim err As Integer = 5
        Dim jpeg() As Byte = Nothing
        Assert.True(doc.getBytesJpeg(err, tiff, 60, 40, jpeg))
        Assert.Equal(0, err)
        Assert.Equal(New Byte() {&HFF, &HD8}, jpeg.Take(2).ToArray())
        Using img As New Bitmap(New MemoryStream(jpeg))
            ' The sampled pixel must be clearly red, so the JPEG comes from the first page. The
            ' bounds are loose because JPEG shifts colours slightly.
            Dim c = img.GetPixel(30, 20)
            Assert.True(c.R > 200 AndAlso c.B < 60, c.ToString())
        End Using
        doc.dispose()
    End Sub

    <Fact>
    Public Sub RotatingAnImageTurnsItsWidthIntoItsHeight()
        Dim out() As Byte = Nothing
        ' A 40 × 10 image turned by 90 degrees comes back as 10 × 40.
        Assert.True(New ImgDoc("", "").rotateImg(Png(40, 10, Color.Green), 90, 0, 0, out))
        Using img = Image.FromStream(New MemoryStream(out))
            Assert.Equal(New Size(10, 40), img.Size)
        End Using
        ' No angle gives the input back as it is.
        Dim input = Png(4, 2, Color.Green)
        Assert.True(New ImgDoc("", "").rotateImg(input, 0, 0, 0, out))
        ' Assert.Same checks that it is the very same array, not a copy.
        Assert.Same(input, out)
    End Sub

    <Fact>
    Public Sub ScanViewDocScansThePagesOfTheFolderIntoOnePdf()
        Dim dir = NewFolder()
        ' The folder holds two portrait pages of 170 × 220: a.png in white, then b.png in gray.
        IO.File.WriteAllBytes(Path.Combine(dir, "a.png"), Png(170, 220, Color.White))
        IO.File.WriteAllBytes(Path.Combine(dir, "b.png"), Png(170, 220, Color.Gray))
        Using scan As New ScanViewDoc("", "", IntPtr.Zero, 400, 300, dir)
            ' With images in the folder StartScan returns a value. With an empty folder it returns
            ' Nothing, as AnEmptyFolderIsNoScanner shows.
            Assert.NotNull(scan.StartScan(1, "", "", False, 200, 3, "A4"))
            ' The scan does not count as started until the first page is saved.
            Assert.False(scan.ScanAlreadyStarted())
            ' 2: another page waits in the feeder; 1: that was the last page.
            Assert.Equal(2, scan.ScanPageDoc("", ""))
            Assert.Equal(1, scan.SavePageDoc("", ""))
            Assert.True(scan.ScanAlreadyStarted())
            Assert.Equal(1, scan.ScanPageDoc("", ""))
            ' The scanner window's Rotate button turns the page that is saved.
            scan.rotate90()
            ' The second page is portrait like the first. Saved after the turn, it becomes
            ' landscape, which the page sizes below confirm.
            Assert.Equal(1, scan.SavePageDoc("", ""))
            Assert.Equal(1, scan.EndScanDoc())
            ' After EndScanDoc, getScanBytes gives the saved pages as one PDF.
            Using d = UglyToad.PdfPig.PdfDocument.Open(scan.getScanBytes())
                Assert.Equal(2, d.NumberOfPages)
                Assert.True(d.GetPage(1).Width < d.GetPage(1).Height)
                Assert.True(d.GetPage(2).Width > d.GetPage(2).Height)
            End Using
            ' The feeder is empty now.
            Assert.Equal(-2, scan.ScanPageDoc("", ""))
            scan.EndScan()
        End Using
    End Sub

    ' The main window's scanner settings (010 DlgParamScan) keep a manual feeder offset.
    <Fact>
    Public Sub ScannerSettingsKeepTheManualFeederOffset()
        Dim dir = NewFolder()
        IO.File.WriteAllBytes(Path.Combine(dir, "a.png"), Png(50, 60, Color.White))
        ' The dialog reads these shared globals. Setting them here gives it the application's
        ' default settings and a profile object.
        Projet2.MData.oDataSettings = New Projet2Library.DataSettings(Projet2.My.MySettings.Default)
        Projet2.MData.oCtrPrf = New Projet2.MGen.CtrPrf(-1)
        Using scan As New ScanViewDoc("", "", IntPtr.Zero, 200, 400, dir)
            scan.StartScan(0, "", "", False, 0, 0, "")
            Using d As New Projet2.DlgParamScan(scan, New Projet2.LicenseValidator(), True)
                ' Show raises the form's Load, so the controls hold their loaded values before the
                ' test changes them.
                d.Show()
                d.chkFeederOffsetAuto.Checked = False
                d.tbFeederOffsetValue.Text = "2.5"
                ' Clicking OK is what stores the manual offset.
                d.OK_Button.PerformClick()
            End Using
            ' A second dialog built afterwards must show 2.5, so the value outlives the first
            ' dialog.
            Using d As New Projet2.DlgParamScan(scan, New Projet2.LicenseValidator(), True)
                Assert.Equal(2.5, CDbl(d.tbFeederOffsetValue.Text))
            End Using
        End Using
        ' Reload re-reads the stored settings, dropping values changed in memory during the test.
        Projet2.My.MySettings.Default.Reload()
    End Sub

    <Fact>
    Public Sub AnEmptyFolderIsNoScanner()
        Dim dir = NewFolder()
        Using scan As New ScanViewDoc("", "", IntPtr.Zero, 400, 300, dir)
            ' An empty folder makes StartScan return Nothing for either first argument, and
            ' getScanNames returns Nothing too.
            Assert.Null(scan.StartScan(1, "", "", False, 200, 3, "A4"))
            Assert.Null(scan.StartScan(2, "", "", False, 200, 3, "A4"))
            Assert.Null(scan.getScanNames())
        End Using
    End Sub

    <Fact>
    Public Sub PdfTextAndRotationOfEveryPage()
        Dim pdf = TextPdf("Bonjour Projet", "Second page")
        Dim doc As New ImgDoc("", "")
        Dim text = doc.getPdfText(pdf)
        Assert.Contains("Bonjour Projet", text)
        Assert.Contains("Second page", text)
        ' Nothing gives an empty string rather than an exception.
        Assert.Equal("", doc.getPdfText(Nothing))
        Dim turned() As Byte = Nothing
        Assert.True(doc.rotatePdf(pdf, 90, turned))
        Using d = UglyToad.PdfPig.PdfDocument.Open(turned)
            ' Every page carries the 90-degree rotation.
            Assert.All(d.GetPages(), Sub(p) Assert.Equal(90, p.Rotation.Value))
        End Using
    End Sub

    <Fact>
    Public Sub ReducePdfRecompressesItsImagesAndKeepsThePages()
        ' Random 4 × 4 blocks from a fixed seed compress poorly and come out the same on every
        ' run, so a smaller output shows real recompression.
        Dim big As New Bitmap(1200, 1600)
        Dim rnd As New Random(1)
        Using g = Graphics.FromImage(big)
            For y As Integer = 0 To 1599 Step 4
                For x As Integer = 0 To 1199 Step 4
                    Using b As New SolidBrush(Color.FromArgb(rnd.Next(256), rnd.Next(256), rnd.Next(256)))
                        g.FillRectangle(b, x, y, 4, 4)
                    End Using
                Next
            Next
        End Using
        ' 288 points are 4 inches, which 1200 pixels fill at 300 per inch, matching this
        ' resolution.
        big.SetResolution(300, 300)
        Dim input() As Byte
        Using doc As New PdfSharp.Pdf.PdfDocument(), ms As New MemoryStream, png As New MemoryStream
            big.Save(png, System.Drawing.Imaging.ImageFormat.Png)
            Dim page = doc.AddPage()
            page.Width = PdfSharp.Drawing.XUnit.FromPoint(288) : page.Height = PdfSharp.Drawing.XUnit.FromPoint(384)
            Using gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(page), img = PdfSharp.Drawing.XImage.FromStream(png)
                gfx.DrawImage(img, 0, 0, 288, 384)
            End Using
            ' False keeps ms open for the ToArray that follows.
            doc.Save(ms, False)
            input = ms.ToArray()
        End Using
        Dim output() As Byte = Nothing
        ' The result must be smaller than the input, and its image 600 samples wide, half the 1200
        ' drawn.
        Assert.True(New ImgDoc("", "").reducePdf(2, 30, 30, input, output))
        Assert.True(output.Length < input.Length)
        Using d = UglyToad.PdfPig.PdfDocument.Open(output)
            Assert.Equal(600, d.GetPage(1).GetImages().Single().WidthInSamples)
        End Using
        ' Bytes that are no PDF come back as they were.
        Dim junk = Encoding.ASCII.GetBytes("no pdf")
        Assert.False(New ImgDoc("", "").reducePdf(2, 30, 30, junk, output))
        ' On failure, the output is the input array itself.
        Assert.Same(junk, output)
    End Sub

    <Fact>
    Public Sub ViewDocShowsThePagesAndRaisesItsEvents()
        Using view As New ViewDoc("", "", 400, 300)
            Dim shown As New List(Of String)
            ' Events are logged in order: DisplayPage as page/count, ChangePage as "to" and the
            ' page.
            AddHandler view.DisplayPage, Sub(p, n) shown.Add(p & "/" & n)
            AddHandler view.ChangePage, Sub(p) shown.Add("to " & p)
            view.showDoc(TextPdf("alpha beta", "gamma beta delta"))
            Assert.Equal(2, view.getPageCount())
            view.getNextPage()
            Assert.Equal({"1/2", "to 2", "2/2"}, shown.ToArray())
            ' Asking for the last page while already on it only displays page 2 again, with no
            ' ChangePage. Going to the first page raises ChangePage, then displays page 1.
            view.getLastPAge()
            view.getFirstPage()
            Assert.Equal({"1/2", "to 2", "2/2", "2/2", "to 1", "1/2"}, shown.ToArray())
        End Using
        ' A PDF opened from its file is edited: the listed pages turn, their thumbnails and the
        ' viewer show them turned, and the saved document keeps it.
        Dim path = IO.Path.GetTempFileName()
        File.WriteAllBytes(path, TextPdf("un", "deux", "trois"))
        ' The ImageList has one placeholder slot per page for the thumbnails that rotate redraws.
        Using view As New ViewDoc("", "", 400, 300, path), list As New Windows.Forms.ImageList With {.ImageSize = New Size(120, 120)}
            For i As Integer = 1 To 3
                list.Images.Add(New Bitmap(1, 1))
            Next
            Dim width = view.getPageWidth()
            ' Pages 1 and 3 turn by 90 degrees, and the page in the viewer gets wider, as a
            ' portrait page turned on its side does.
            view.rotate(list, 90, New ArrayList From {1, 3})
            Assert.True(view.getPageWidth() > width)
            Dim saved() As Byte = Nothing
            Assert.True(view.getUpdatedPdf(saved))
            Using d = UglyToad.PdfPig.PdfDocument.Open(saved)
                ' Only the listed pages carry the rotation in the saved bytes: 90, 0, 90.
                Assert.Equal({90, 0, 90}, d.GetPages().Select(Function(p) p.Rotation.Value).ToArray())
            End Using
        End Using
        File.Delete(path)
        ' The image viewer's note setters do nothing while no note is selected.
        Using img As New ViewImage("", "", 400, 300, Png(30, 20, Color.Red))
            img.setAnnotationForeColor(Color.Blue)
            img.setAnnotationBackColor(128, Color.Blue)
            img.setAnnotationBordColor(Color.Blue)
            img.setAnnotationFont("Arial", 10, FontStyle.Bold)
            img.setAnnotationText("note")
            Assert.Equal(0, img.getAnnotationCount())
        End Using
    End Sub

    <Fact>
    Public Sub HighlightedPagesCanBeTurned()
        ' Given two pages that both contain the search word.
        Using view As New ViewDoc("", "", 400, 300, {"beta"}, {"beta"}, {2})
            view.showDoc(TextPdf("alpha beta", "gamma beta delta"))
            Dim cancel As Boolean = False
            Using bar As New Windows.Forms.ProgressBar
                ' With the cancel flag left False, setHihLightMc returns True.
                Assert.True(view.setHihLightMc(cancel, bar, 1))
            End Using
            ' Turning to a page shows its highlights, found by page number.
            view.getNextPage()
            view.getFirstPage()
            ' Moving away and back leaves the page count unchanged.
            Assert.Equal(2, view.getPageCount())
        End Using
    End Sub

    <Fact>
    Public Sub ThumbnailsFillTheSlotsOfThePagesThatExist()
        ' Thumbnails of the two-page TIFF built above.
        Dim thumbs As New ThundernailDoc("", "", TwoPageTiff())
        Using list As New Windows.Forms.ImageList With {.ImageSize = New Size(120, 120)}
            list.Images.Add(New Bitmap(1, 1))
            list.Images.Add(New Bitmap(1, 1))
            ' With two slots for two pages, filling succeeds. Asking for three, one more than
            ' there are pages, fails.
            Assert.True(thumbs.getThundernail(list, 2))
            Assert.False(thumbs.getThundernail(list, 3))
            Dim png() As Byte = Nothing
            Assert.True(thumbs.getFirstThumbnail(png))
            Using img = Image.FromStream(New MemoryStream(png))
                ' The first thumbnail is a PNG the size of the ImageList slots, 120 × 120.
                Assert.Equal(New Size(120, 120), img.Size)
            End Using
        End Using
        thumbs.dispose()
    End Sub
End Class
