Imports System.IO
Imports System.Text
Imports Projet2LibPdf
Imports Xunit

''' <summary>
''' Each test converts input made in memory with CAspose, PdfFile, OfficeToPdfConverter or CExcel,
''' then checks the result by opening it with PdfPig or NPOI.
''' </summary>
Public Class PdfTests
    Private Shared Function PageCount(ByVal pdf As Byte()) As Integer
        Using doc = UglyToad.PdfPig.PdfDocument.Open(pdf)
            Return doc.NumberOfPages
        End Using
    End Function

    ''' <summary>
    ''' A solid-colour PNG with its resolution set, so a converter that sizes pages from it gives a
    ''' known size: points = pixels / dpi × 72.
    ''' </summary>
    Private Shared Function PngBytes(ByVal w As Integer, ByVal h As Integer, ByVal dpi As Single) As Byte()
        Using bmp As New Bitmap(w, h)
            bmp.SetResolution(dpi, dpi)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.SteelBlue)
            End Using
            Dim ms As New MemoryStream()
            bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ImageConvertedAtImportGivesAPageOfItsSizeCappedAt1580Points()
        Dim pdf As Byte() = Nothing
        ' 192 x 96 pixels at 96 dpi are 144 x 72 points.
        Assert.True(CAspose.ConvertImageToPdf(PngBytes(192, 96, 96), pdf))
        Using doc = UglyToad.PdfPig.PdfDocument.Open(pdf)
            Assert.Equal(1, doc.NumberOfPages)
            ' Precision 0 compares the values rounded to whole points.
            Assert.Equal(144, doc.GetPage(1).Width, 0)
            Assert.Equal(72, doc.GetPage(1).Height, 0)
        End Using
        Dim img As Bitmap = Nothing
        Assert.True(New PdfFile().getImageFromPdf(pdf, img))
        ' Only the 2:1 shape is checked, to one decimal place, so the extracted image may have
        ' another pixel size than the input.
        Assert.Equal(2.0, img.Width / img.Height, 1)
        ' 2000 x 3000 pixels at 96 dpi are 1500 x 2250 points: the longer side is brought down to 1580.
        Assert.True(CAspose.ConvertImageToPdf(PngBytes(2000, 3000, 96), pdf))
        Using doc = UglyToad.PdfPig.PdfDocument.Open(pdf)
            ' The width keeps the aspect ratio: 1500 × 1580 / 2250 = 1053.3, which rounds to 1053.
            Assert.Equal(1053, doc.GetPage(1).Width, 0)
            Assert.Equal(1580, doc.GetPage(1).Height, 0)
        End Using
        ' The section loader gives a PDF of one page too, not the image's own bytes.
        Assert.True(CAspose.ConvertImageToPdf3(PngBytes(192, 96, 96), pdf))
        Assert.Equal(1, PageCount(pdf))
    End Sub

    <Fact>
    Public Sub MailConvertedAtImportShowsItsSubjectAndBody()
        Dim eml As String = "From: Jean Martin <jean@example.org>" & vbCrLf & "To: paul@example.org" & vbCrLf &
                            "Subject: Devis chantier" & vbCrLf & "Date: Tue, 15 Dec 2026 10:00:00 +0100" & vbCrLf &
                            "Content-Type: text/plain; charset=utf-8" & vbCrLf & vbCrLf & "Merci de signer le devis." & vbCrLf
        Dim pdf As Byte() = Nothing
        Assert.True(CAspose.ConvertEmlToPdf(Encoding.UTF8.GetBytes(eml), pdf))
        Dim text As String = New PdfFile().getAscii(pdf)
        Assert.Contains("Devis chantier", text)
        Assert.Contains("Merci de signer le devis.", text)
    End Sub

    <Fact>
    Public Sub SpreadsheetConvertedAtImportShowsItsCellsAsFormatted()
        Dim wb As New NPOI.XSSF.UserModel.XSSFWorkbook()
        Dim percent = wb.CreateCellStyle()
        ' With this format, 0.25 is shown as 25%.
        percent.DataFormat = wb.CreateDataFormat().GetFormat("0%")
        Dim sheet = wb.CreateSheet("Taux")
        sheet.CreateRow(0).CreateCell(0).SetCellValue(0.25)
        sheet.GetRow(0).GetCell(0).CellStyle = percent
        ' A formula cell shows its computed value in its own format.
        sheet.CreateRow(1).CreateCell(0).SetCellFormula("A1*3")
        sheet.GetRow(1).GetCell(0).CellStyle = percent
        ' EvaluateAll stores each formula's result in the file, so a reader that does not compute
        ' formulas still finds a value.
        wb.GetCreationHelper().CreateFormulaEvaluator().EvaluateAll()
        Dim ms As New MemoryStream()
        wb.Write(ms)
        Dim pdf As Byte() = Nothing
        Assert.True(CAspose.ConvertXlsxToPdf(ms.ToArray(), pdf))
        Dim text As String = New PdfFile().getAscii(pdf)
        Assert.Contains("25%", text)
        Assert.Contains("75%", text)
    End Sub

    <Fact>
    Public Sub JoiningTwoPdfsGivesTheSumOfTheirPagesInOrder()
        Dim notes As Byte() = Nothing, doc As Byte() = Nothing, joined As Byte() = Nothing
        Assert.True(CAspose.ConvertStringToPdf("Notes du dossier", notes))
        ' 120 lines on three pages means a page holds between 40 and 59 lines.
        Assert.True(CAspose.ConvertStringToPdf(String.Join(vbLf, Enumerable.Range(1, 120).Select(Function(i) "ligne " & i)), doc))
        Assert.Equal(3, PageCount(doc))
        Assert.True(New PdfFile().concatene(notes, doc, joined))
        ' One page of notes plus the three pages of the longer text.
        Assert.Equal(4, PageCount(joined))
        Dim text As String = New PdfFile().getAscii(joined)
        ' The first occurrence of each text shows that the notes come before the other document.
        Assert.True(text.IndexOf("Notes du dossier") < text.IndexOf("ligne 1"))
    End Sub

    <Fact>
    Public Sub UnknownFileTypeTakesTheErrorPath()
        Dim pdf As Byte() = Nothing
        ' Bytes with zeros and values above 127, so they read neither as text nor as a
        ' presentation.
        Dim binary As Byte() = {0, 1, 2, 3, 200, 201, 0, 0, 7, 8}
        Assert.False(CAspose.ConvertTextToPdf(binary, pdf))
        Assert.False(CAspose.ConvertPptToPdf(binary, pdf))
        ' The office suite's names are hidden, so the OpenDocument converter fails, and removes
        ' the file it wrote.
        Dim temp As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".odt")
        Dim converter As New OfficeToPdfConverter(Path.GetTempPath())
        Assert.False(converter.convertOdtToPdf(binary, temp, pdf))
        Assert.False(File.Exists(temp))
        ' Writing over a longer file leaves only the new bytes.
        File.WriteAllBytes(temp, New Byte(99) {})
        Assert.True(converter.convertByteToFile({1, 2, 3}, temp))
        Assert.Equal(New Byte() {1, 2, 3}, File.ReadAllBytes(temp))
        File.Delete(temp)
    End Sub

    <Fact>
    Public Sub GridExportWritesTitlesThenTheBorderedTable()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx")
        Dim data(,) As String = {{"Nom", "Date"}, {"Devis", "01/02/2026"}, {"Facture", "03/04/2026"}}
        ' 3 rows and 2 columns of data, with column widths 20 and 12.
        Assert.True(New CExcel().generateReport(file, 3, 2, data, New ArrayList From {20, 12}, "filtre", "mots", "15/12/2026"))
        Using fs As FileStream = IO.File.OpenRead(file)
            Dim sheet = New NPOI.XSSF.UserModel.XSSFWorkbook(fs).GetSheetAt(0)
            ' The first row holds the last argument in column A and the filter text in column I.
            ' The second row is never created.
            Assert.Equal("15/12/2026", sheet.GetRow(0).GetCell(0).StringCellValue)
            Assert.Equal("filtre", sheet.GetRow(0).GetCell(8).StringCellValue)
            Assert.Null(sheet.GetRow(1))
            ' The table starts on the third row, with a bold header that has a thin top border.
            Dim header = sheet.GetRow(2).GetCell(0)
            Assert.Equal("Nom", header.StringCellValue)
            Assert.True(header.CellStyle.GetFont(sheet.Workbook).IsBold)
            Assert.Equal(NPOI.SS.UserModel.BorderStyle.Thin, header.CellStyle.BorderTop)
            ' Cells of the last data row have a hairline top and a thin bottom, which closes the
            ' table.
            Dim last = sheet.GetRow(4).GetCell(1)
            Assert.Equal("03/04/2026", last.StringCellValue)
            Assert.False(last.CellStyle.GetFont(sheet.Workbook).IsBold)
            Assert.Equal(NPOI.SS.UserModel.BorderStyle.Hair, last.CellStyle.BorderTop)
            Assert.Equal(NPOI.SS.UserModel.BorderStyle.Thin, last.CellStyle.BorderBottom)
            ' NPOI column widths are in 1/256 of a character, so width 20 is 5120.
            Assert.Equal(20 * 256, sheet.GetColumnWidth(0))
        End Using
    End Sub
End Class
