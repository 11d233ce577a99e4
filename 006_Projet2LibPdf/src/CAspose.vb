' Turns Word, Excel, ODS, PowerPoint, Outlook MSG, EML, image, text and PDF input into PDF bytes,
' and can also build Aspose.Words documents from mail or render a Word page to a bitmap. Most
' converters follow the same path: wrap the input bytes in a MemoryStream, load them into the
' matching Aspose object model, save as PDF into a second MemoryStream, rewind it and copy it into
' the ByRef array. Those converters return True on success and catch exceptions to return False;
' the mail-to-document helpers have no handler and let exceptions reach the caller. All members
' are Shared and no state is kept between calls. Callers should not rely on the ByRef array when
' False is returned.
Imports System.IO
Imports System.Text
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Aspose.Words
Imports Aspose.Email.Mail
Imports Aspose.Email.Outlook

Public Class CAspose
    ''' <summary>
    ''' Creates a blank Word document and an empty Cells workbook, uses each once, then drops both.
    ''' Its only lasting effect is whatever the Aspose calls leave behind. The numeric arguments are
    ''' passed to PdfFile.InitializeWorkbook exactly as written.
    ''' </summary>
    Public Shared Sub initComponents()
        Dim wb As Aspose.Cells.Workbook
        Dim doc As Document
        doc = New Document()
        ' Runs page layout once on an empty document. The document is discarded on the next line.
        doc.UpdatePageLayout()
        doc = Nothing
        wb = New Aspose.Cells.Workbook()
        PdfFile.InitializeWorkbook(wb, 271, 331)
        wb = Nothing
    End Sub

    'Converti un fichier Word en PDF à partir d'un nom de fichier
    Public Shared Function ConvertWordToPdf(ByVal fileNameW As String, ByRef m_bPdf() As Byte) As Boolean
        Dim doc As Document
        Dim stream As New MemoryStream
        Try
            doc = New Document(fileNameW)
            Dim options As Aspose.Words.Saving.SaveOptions = Aspose.Words.Saving.SaveOptions.CreateSaveOptions(SaveFormat.Pdf)
            options.PrettyFormat = True
            doc.Save(stream, options)

            ' Sizes the array to the PDF length, for example indices 0 to 10239 for a 10240-byte
            ' stream. ReadBytes replaces it two lines later with its own array of that length.
            ReDim m_bPdf(stream.Length - 1)

            Dim br As BinaryReader = New BinaryReader(stream)
            ' Save leaves the stream positioned at its end. Without this rewind, ReadBytes would
            ' return an empty array.
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(stream.Length)

            br.Close()
            br = Nothing
            doc = Nothing

            Return True
        Catch ex As Exception
            Return False
        Finally
            doc = Nothing
            stream.Close()
            stream.Dispose()
            stream = Nothing
        End Try
    End Function

    'Converti un fichier Word en PDF à partir d'un array de bytes
    Public Shared Function ConvertWordToPdf(ByVal bFileW() As Byte, ByRef m_bPdf() As Byte) As Boolean
        Dim mdoc As Document
        ' This is created outside the Try. A Nothing byte array therefore throws from the
        ' MemoryStream constructor to the caller instead of returning False.
        Dim bfichier As New MemoryStream(bFileW)
        Dim mstream As New MemoryStream
        Dim stream As New MemoryStream
        Try
            ' No load format is given, so Aspose.Words detects the format from the bytes
            ' themselves.
            mdoc = New Document(bfichier)
            Dim options As Aspose.Words.Saving.SaveOptions = Aspose.Words.Saving.SaveOptions.CreateSaveOptions(SaveFormat.Pdf)
            options.PrettyFormat = True
            mdoc.Save(stream, options)

            ReDim m_bPdf(stream.Length - 1)

            Dim br As BinaryReader = New BinaryReader(stream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(stream.Length)

            br.Close()
            br = Nothing

            Return True
        Catch ex As Exception
            Return False
        Finally
            mdoc = Nothing
            bfichier.Close()
            stream.Close()
            bfichier.Dispose()
            stream.Dispose()
            bfichier = Nothing
            stream = Nothing
        End Try
    End Function

    'Converti un fichier Excel en PDF à partir d'un array de bytes
    Public Shared Function ConvertXlsToPdf(ByVal bFileW() As Byte, ByRef m_bPdf() As Byte) As Boolean
        Dim mworkbook As Aspose.Cells.Workbook = Nothing
        Dim bfichier As New MemoryStream(bFileW)
        Dim mstream As New MemoryStream
        Try
            ' The workbook is built straight from the stream, with no LoadOptions.
            mworkbook = New Aspose.Cells.Workbook(bfichier)
            mworkbook.Save(mstream, Aspose.Cells.SaveFormat.Pdf)

            ReDim m_bPdf(mstream.Length - 1)

            Dim br As BinaryReader = New BinaryReader(mstream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(mstream.Length)
            br.Close()
            br = Nothing

            Return True
        Catch ex As Exception
            mworkbook = Nothing
            GC.Collect()
            Return False
        Finally
            bfichier.Close()
            mstream.Close()
            bfichier.Dispose()
            mstream.Dispose()
            bfichier = Nothing
            mstream = Nothing
            mworkbook = Nothing
        End Try

    End Function

    'Converti un fichier Excel (Version 2007 et ulterieur) en PDF à partir d'un array de bytes
    Public Shared Function ConvertXlsxToPdf(ByVal bFileW() As Byte, ByRef m_bPdf() As Byte) As Boolean
        Dim mworkbook As Aspose.Cells.Workbook
        Dim bfichier As New MemoryStream(bFileW)
        Dim mstream As New MemoryStream
        Try
            mworkbook = New Aspose.Cells.Workbook(bfichier)
            mworkbook.Save(mstream, Aspose.Cells.SaveFormat.Pdf)

            ReDim m_bPdf(mstream.Length - 1)

            Dim br As BinaryReader = New BinaryReader(mstream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(mstream.Length)
            br.Close()
            br = Nothing

            Return True
        Catch ex As Exception
            Return False
        Finally
            bfichier.Close()
            mstream.Close()
            bfichier.Dispose()
            mstream.Dispose()
            bfichier = Nothing
            mstream = Nothing
            mworkbook = Nothing
        End Try

    End Function

    'Converti un fichier Excel (Versions ODS ou compatibles) en PDF à partir d'un array de bytes
    Public Shared Function ConvertOdsXlsToPdf(ByVal bFileW() As Byte, ByRef m_bPdf() As Byte) As Boolean
        Dim opt As Aspose.Cells.LoadOptions
        Dim dataOpt As Aspose.Cells.LoadDataOption
        Dim mworkbook As Aspose.Cells.Workbook
        Dim bfichier As New MemoryStream(bFileW)
        Dim mstream As New MemoryStream
        Dim stream As New MemoryStream
        Try
            ' Fixes the load format to ODS, so the bytes are parsed as ODS whatever they contain.
            opt = New Aspose.Cells.LoadOptions(Aspose.Cells.LoadFormat.Ods)
            dataOpt = New Aspose.Cells.LoadDataOption
            ' Tells the loader not to import formulas. This takes effect only because dataOpt is
            ' attached to opt before the Workbook constructor reads it.
            dataOpt.ImportFormula = False
            ' Both calls modify opt before it reaches the Workbook constructor. The second call
            ' comes after the first, so where they touch the same settings, the second call's
            ' values are the ones loaded with. The numeric arguments are passed as they stand.
            OfficeToPdfConverter.SetLoadOptions(opt, True, 22, 64)
            OfficeToPdfConverter.SetLoadOptions(opt, True, 362, 317)
            opt.LoadDataOptions = dataOpt
            mworkbook = New Aspose.Cells.Workbook(bfichier, opt)
            mworkbook.Save(stream, Aspose.Cells.SaveFormat.Pdf)

            ReDim m_bPdf(stream.Length - 1)

            Dim br As New BinaryReader(stream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(stream.Length)
            br.Close()
            br = Nothing

            Return True
        Catch ex As Exception
            Return False
        Finally
            bfichier.Close()
            stream.Close()
            bfichier.Dispose()
            stream.Dispose()
            bfichier = Nothing
            stream = Nothing
            mworkbook = Nothing
        End Try
    End Function

    'Converti un fichier PowerPoint Presentation en PDF à partir d'un array de bytes
    Public Shared Function ConvertPptToPdf(ByVal bFileW() As Byte, ByRef m_bPdf() As Byte) As Boolean
        Dim mPresentation As Aspose.Slides.Presentation = Nothing
        Dim bfichier As New MemoryStream(bFileW)
        Dim mstream As New MemoryStream
        Try
            'charge le fichier dans l'objet mPresentation à partir de l'array de bytes
            bfichier.Position = 0
            ' This uses the Slides Presentation class. The pptx path further down uses
            ' PresentationEx instead.
            mPresentation = New Aspose.Slides.Presentation(bfichier)

            mPresentation.Save(mstream, Aspose.Slides.Export.SaveFormat.Pdf)

            ReDim m_bPdf(mstream.Length - 1)
            Dim br As New BinaryReader(mstream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(mstream.Length)
            br.Close()
            br = Nothing
            Return True
        Catch ex As Exception
            Return False
        Finally
            mPresentation = Nothing
            bfichier.Close()
            mstream.Close()
            bfichier.Dispose()
            mstream.Dispose()
            bfichier = Nothing
            mstream = Nothing

        End Try
    End Function

    ''' <summary>
    ''' Behaves like ConvertPptToPdf, except that every slide's background is rewritten before
    ''' saving.
    ''' </summary>
    Public Shared Function ConvertPptToPdfDeg(ByVal bFileW() As Byte, ByRef m_bPdf() As Byte) As Boolean
        Dim mPresentation As Aspose.Slides.Presentation = Nothing
        Dim bfichier As New MemoryStream(bFileW)
        Dim mstream As New MemoryStream
        Try
            'charge le fichier dans l'objet mPresentation à partir de l'array de bytes
            bfichier.Position = 0
            mPresentation = New Aspose.Slides.Presentation(bfichier)

            Dim i As Integer = 0
            ' With zero slides the loop body never runs, and the presentation is saved unchanged.
            For i = 0 To mPresentation.Slides.Count - 1
                ' The slide stops inheriting its master background and is switched to a solid
                ' fill. No colour is set here, so the fill keeps whatever colour its own fill
                ' format already holds.
                mPresentation.Slides(i).FollowMasterBackground = False
                mPresentation.Slides(i).Background.FillFormat.Type = Aspose.Slides.FillType.Solid
            Next

            mPresentation.Save(mstream, Aspose.Slides.Export.SaveFormat.Pdf)

            ReDim m_bPdf(mstream.Length - 1)
            Dim br As New BinaryReader(mstream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(mstream.Length)
            br.Close()
            br = Nothing
            Return True
        Catch ex As Exception
            Return False
        Finally
            mPresentation = Nothing
            bfichier.Close()
            mstream.Close()
            bfichier.Dispose()
            mstream.Dispose()
            bfichier = Nothing
            mstream = Nothing

        End Try
    End Function

    'Converti un fichier PowerPoint Office Open XML Format presentation (pptx) en PDF à partir d'un array de bytes
    Public Shared Function ConvertPptxToPdf(ByVal bFileW() As Byte, ByRef m_bPdf() As Byte) As Boolean
        Dim mPresentation As Aspose.Slides.Pptx.PresentationEx
        Dim bfichier As New MemoryStream(bFileW)
        Dim mstream As New MemoryStream
        ' These options are built before the Try: JPEG quality 90, metafiles stored as PNG, Flate
        ' compression for text and PDF 1.5 compliance. They are passed to Save as the third
        ' argument.
        Dim pdfOptions As New Aspose.Slides.Export.PdfOptions
        pdfOptions.JpegQuality = 90
        pdfOptions.SaveMetafilesAsPng = True
        pdfOptions.TextCompression = Aspose.Slides.Export.PdfTextCompression.Flate
        pdfOptions.Compliance = Aspose.Slides.Export.PdfCompliance.Pdf15

        Try
            'charge le fichier dans l'objet mPresentation à partir de l'array de bytes
            bfichier.Position = 0
            mPresentation = New Aspose.Slides.Pptx.PresentationEx(bfichier)

            mPresentation.Save(mstream, Aspose.Slides.Export.SaveFormat.Pdf, pdfOptions)

            ReDim m_bPdf(mstream.Length - 1)
            Dim br As New BinaryReader(mstream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(mstream.Length)
            br.Close()
            br = Nothing
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' Here the streams are closed and released but not explicitly disposed.
            mPresentation = Nothing
            bfichier.Close()
            mstream.Close()
            bfichier = Nothing
            mstream = Nothing

        End Try
    End Function

    'Converti un fichier Outlook Message (msg) en PDF à partir d'un array de bytes
    Public Shared Function ConvertMsgToPdf(ByVal bFileW() As Byte, ByVal sender As String, ByVal recipient As String, ByRef m_bPdf() As Byte) As Boolean
        Dim res As Boolean
        ' Checks for Nothing and for an empty array before any stream is created. Both cases
        ' return False rather than throwing.
        If IsNothing(bFileW) Then Return False
        If bFileW.Count <= 0 Then Return False

        Dim bfichier As New MemoryStream(bFileW)
        Dim mstream As New MemoryStream
        Dim outputStream As New MemoryStream
        Try
            Dim mmessage As MailMessage = MailMessage.Load(bfichier, MessageFormat.Msg)

            ' Attachments are removed before export, so only the message itself reaches the PDF.
            mmessage.Attachments.Clear()

            ' The MSG is rewritten as MHTML in memory so that Aspose.Words can render it. The
            ' stream is rewound next, because Save leaves it at its end.
            mmessage.Save(outputStream, MailMessageSaveType.MHtmlFormat)
            outputStream.Position = 0

            Dim loadOptions As New Aspose.Words.LoadOptions
            ' The load format is stated explicitly as MHTML rather than detected.
            loadOptions.LoadFormat = Aspose.Words.LoadFormat.Mhtml

            Dim doc As New Aspose.Words.Document(outputStream, loadOptions)
            doc.Save(mstream, Aspose.Words.SaveFormat.Pdf)
            loadOptions = Nothing

            ReDim m_bPdf(mstream.Length - 1)
            Dim br As New BinaryReader(mstream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(mstream.Length)
            br.Close()
            br = Nothing
            mmessage.Dispose()
            mmessage = Nothing
            doc = Nothing
            res = True
        Catch ex As Exception
            res = False
        Finally
            bfichier.Close()
            mstream.Close()
            outputStream.Close()
            bfichier.Dispose()
            mstream.Dispose()
            outputStream.Dispose()
            bfichier = Nothing
            mstream = Nothing
            outputStream = Nothing

        End Try
        ' res is set in either Try or Catch, and is returned only after the Finally cleanup has
        ' run.
        Return res
    End Function

    'Converti un fichier Outlook Message en fichier word (doc) à partir d'un array de bytes
    Public Shared Function ConvertMsgToDoc1(ByVal bFileW() As Byte, ByVal sender As String, ByVal recipient As String, ByRef doc As Aspose.Words.Document) As Boolean

        Dim builder As Aspose.Words.DocumentBuilder
        Dim bfichier As New MemoryStream(bFileW)
        Dim mmessage As MapiMessage = MapiMessage.FromStream(bfichier)

        Dim sb As StringBuilder = New StringBuilder

        ' Looks for a date in three properties in order: submit time, then delivery time, then
        ' download time. The first one present wins. If none exists, dateReception stays Nothing
        ' and the date line carries only its label.
        Dim prop As MapiProperty = mmessage.Properties(MapiPropertyTag.PR_CLIENT_SUBMIT_TIME)

        Dim dateReception As String

        If Not IsNothing(prop) Then
            ' CStr formats the DateTime with the current culture, so the text depends on the
            ' machine's regional settings.
            dateReception = CStr(prop.GetDateTime())
        Else
            prop = mmessage.Properties(MapiPropertyTag.PR_MESSAGE_DELIVERY_TIME)

            If Not IsNothing(prop) Then
                dateReception = CStr(prop.GetDateTime())
            Else
                prop = mmessage.Properties(MapiPropertyTag.PR_MESSAGE_DOWNLOAD_TIME)

                If Not IsNothing(prop) Then
                    dateReception = CStr(prop.GetDateTime())
                Else
                    dateReception = Nothing
                End If

            End If

        End If

        sb.AppendLine(My.MyApplication.LookupString(1111907664) & dateReception)
        ' A non-Nothing sender argument replaces the sender name stored in the message.
        If IsNothing(sender) Then
            sb.AppendLine(My.MyApplication.LookupString(1111907665) & mmessage.SenderName)
        Else
            sb.AppendLine(My.MyApplication.LookupString(1111907665) & sender)
        End If
        ' When recipient is supplied, it replaces DisplayTo and is written with a different lookup
        ' key than the DisplayTo line.
        If IsNothing(recipient) Then
            sb.AppendLine(My.MyApplication.LookupString(1111907666) + mmessage.DisplayTo)
        Else
            sb.AppendLine(My.MyApplication.LookupString(1111907667) + recipient)
        End If
        ' With String operands, + concatenates. A Nothing DisplayCc or Subject leaves just the
        ' label.
        sb.AppendLine(My.MyApplication.LookupString(1111907668) + mmessage.DisplayCc)
        sb.AppendLine(My.MyApplication.LookupString(1111907669) + mmessage.Subject)

        doc = New Aspose.Words.Document()
        builder = New Aspose.Words.DocumentBuilder(doc)
        ' The font name and size are set before Writeln, so they apply to the whole header text
        ' written in one call.
        builder.Font.Name = My.MyApplication.LookupString(1111907670)
        builder.Font.Size = 10
        builder.Writeln(sb.ToString())

        bfichier.Close()
        bfichier.Dispose()
        bfichier = Nothing
        mmessage = Nothing
        sb = Nothing

        Return True

    End Function

    'Converti un fichier Outlook Message en fichier word (doc) à partir d'un type Document
    Public Shared Function ConvertMsgToDoc2(ByVal bFileW() As Byte, ByRef doc As Aspose.Words.Document) As Boolean
        ' Unlike ConvertMsgToDoc1, this copies the message body into the document, with no header
        ' lines.
        Dim output As MemoryStream = Nothing
        Dim bfichier As New MemoryStream(bFileW)
        ' This is loaded outside the Try, so an invalid MSG throws to the caller instead of
        ' returning False.
        Dim mmessage As MapiMessage = MapiMessage.FromStream(bfichier)
        Dim loadOptions As Aspose.Words.LoadOptions

        Try

            ' Messages that are not HTML go through the RTF body. Both bodies are encoded as UTF-8
            ' and loaded with the format set below, Mhtml for HTML and Rtf otherwise.
            If mmessage.BodyContentType = BodyContentType.Html Then
                Dim htmlBytes() As Byte = Encoding.UTF8.GetBytes(mmessage.BodyHtml)
                output = New MemoryStream(htmlBytes, 0, htmlBytes.Length)
            Else
                Dim rtfBytes() As Byte = Encoding.UTF8.GetBytes(mmessage.BodyRtf)
                output = New MemoryStream(rtfBytes, 0, rtfBytes.Length)
            End If

            loadOptions = New Aspose.Words.LoadOptions
            ' This test matches the one above. Keeping them the same makes the load format agree
            ' with the bytes placed in output.
            If mmessage.BodyContentType = BodyContentType.Html Then
                loadOptions.LoadFormat = Aspose.Words.LoadFormat.Mhtml
            Else
                loadOptions.LoadFormat = Aspose.Words.LoadFormat.Rtf
            End If

            doc = New Document(output, loadOptions)
            Return True


        Catch ex As Exception
            Return False

        Finally
            ' output stays Nothing if an exception occurs before a body stream is built, so the
            ' Close and Dispose calls are guarded.
            If Not output Is Nothing Then
                output.Close()
                output.Dispose()
            End If
            bfichier.Close()
            bfichier.Dispose()
            output = Nothing
            bfichier = Nothing
            mmessage = Nothing

        End Try
    End Function

    'Converti un fichier message electroniquement Transmitted (eml) en PDF à partir d'un array de bytes
    Public Shared Function ConvertEmlToPdf(ByVal bFileW() As Byte, ByRef m_bPdf() As Byte) As Boolean
        ' The Nothing and empty checks mirror ConvertMsgToPdf and return False without throwing.
        Dim res As Boolean
        Dim mstream As MemoryStream
        If IsNothing(bFileW) Then Return False
        If bFileW.Count <= 0 Then Return False

        mstream = New MemoryStream
        Dim bfichier As New MemoryStream(bFileW)
        Dim outputStream2 As New MemoryStream
        Try
            Dim mmessage As MailMessage = MailMessage.Load(bfichier, MessageFormat.Eml)

            ' Attachments are removed before any conversion, as in the MSG path.
            mmessage.Attachments.Clear()

            ' The EML is first saved as an Outlook message, then reloaded as MSG, and only then
            ' saved as MHTML. Each intermediate stream is rewound before it is read.
            Dim outputStream1 As New MemoryStream
            mmessage.Save(outputStream1, MailMessageSaveType.OutlookMessageFormat)
            outputStream1.Position = 0
            Dim mmessage2 As MailMessage = MailMessage.Load(outputStream1, MessageFormat.Msg)

            mmessage2.Save(outputStream2, MailMessageSaveType.MHtmlFormat)
            outputStream2.Position = 0

            ' Unlike ConvertMsgToPdf, no LoadOptions are passed here, so Aspose.Words detects the
            ' MHTML format itself.
            Dim doc As New Aspose.Words.Document(outputStream2)
            doc.Save(mstream, Aspose.Words.SaveFormat.Pdf)

            ReDim m_bPdf(mstream.Length - 1)
            Dim br As New BinaryReader(mstream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(mstream.Length)
            br.Close()
            br = Nothing
            res = True
        Catch ex As Exception
            res = False
        Finally
            bfichier.Close()
            mstream.Close()
            outputStream2.Close()
            bfichier.Dispose()
            mstream.Dispose()
            outputStream2.Dispose()
            bfichier = Nothing
            mstream = Nothing
            outputStream2 = Nothing
        End Try
        Return res
    End Function

    'Converti un fichier message electroniquement Transmitted (eml) en fichier word (doc) à partir d'un array de bytes
    Public Shared Function ConvertEmlToDoc1(ByVal bFileW() As Byte, ByRef doc As Aspose.Words.Document) As Boolean

        Dim builder As Aspose.Words.DocumentBuilder
        Dim bfichier As New MemoryStream(bFileW)
        Dim mmail As MailMessage = MailMessage.Load(bfichier, MessageFormat.Eml)
        Dim sb As StringBuilder = New StringBuilder
        ' CStr formats the date with the current culture.
        Dim DateReception As String = CStr(mmail.Date)

        sb.AppendLine(My.MyApplication.LookupString(1111907664) & DateReception)
        sb.AppendLine(My.MyApplication.LookupString(1111907665) & mmail.From.DisplayName)
        sb.AppendLine(My.MyApplication.LookupString(1111907666) & mmail.To.ToString())
        sb.AppendLine(My.MyApplication.LookupString(1111907668) + mmail.CC.ToString())
        sb.AppendLine(My.MyApplication.LookupString(1111907669) + mmail.Subject)

        doc = New Aspose.Words.Document()
        builder = New Aspose.Words.DocumentBuilder(doc)
        builder.Font.Name = My.MyApplication.LookupString(1111907670)
        builder.Font.Size = 10
        builder.Writeln(sb.ToString())

        bfichier.Close()
        bfichier.Dispose()
        bfichier = Nothing
        mmail = Nothing
        sb = Nothing

        Return True

    End Function

    'Converti un fichier message electroniquement Transmitted (eml) en fichier word (doc) à partir d'un type Document
    Public Shared Function ConvertEmlToDoc2(ByVal bFileW() As Byte, ByRef doc As Aspose.Words.Document) As Boolean

        Dim builder As Aspose.Words.DocumentBuilder
        Dim bfichier As New MemoryStream(bFileW)
        Dim mmail As MailMessage = MailMessage.Load(bfichier, MessageFormat.Eml)

        doc = New Aspose.Words.Document()
        builder = New Aspose.Words.DocumentBuilder(doc)
        If mmail.IsBodyHtml Then
            builder.InsertHtml(mmail.HtmlBody)
        Else
            builder.Font.Name = My.MyApplication.LookupString(1111907670)
            builder.Font.Size = 10
            builder.Writeln(mmail.Body)
        End If

        bfichier.Close()
        bfichier.Dispose()
        bfichier = Nothing
        mmail = Nothing

        Return True

    End Function

    'Converti la première page d'un fichier Word en object Bitmap à partir d'un array de bytes
    Public Shared Function convertWordBytesToImg(ByVal bFile() As Byte, ByRef img As Bitmap) As Boolean
        Dim bfichier As New MemoryStream(bFile)
        Dim doc As Document = Nothing
        Try
            doc = New Document(bfichier)
            Dim page As Integer = 1
            Dim index As Integer = page - 1
            Dim pageInfo As Aspose.Words.Rendering.PageInfo = doc.GetPageInfo(index)
            ' Computes the pixel size at scale 0.5 and 96 DPI. For example, an A4 page of 595 by
            ' 842 points gives about 794 by 1123 pixels at full size, so about 397 by 561 pixels
            ' here.
            Dim bmpSize As Size = pageInfo.GetSizeInPixels(0.5F, 96.0F)

            img = New Bitmap(bmpSize.Width, bmpSize.Height)
            img.SetResolution(96.0F, 96.0F)
            Using g As Graphics = Graphics.FromImage(img)
                ' Clears the new Bitmap to white before drawing, so the page is rendered onto
                ' white.
                g.Clear(Color.White)
                ' Draws page index at origin 0,0 with the same 0.5 scale used to size the bitmap,
                ' so the rendering fills the bitmap.
                doc.RenderToScale(index, g, 0, 0, 0.5F)
            End Using

            Return True
        Catch ex As Exception
            ' If the failure happens after img is assigned, img still holds that partly drawn
            ' bitmap even though False is returned.
            Return False
        Finally
            bfichier.Close()
            bfichier.Dispose()
            bfichier = Nothing
            doc = Nothing

        End Try

    End Function

    'Converti un fichier Image en fichier Pdf à partir d'un array de bytes
    Public Shared Function ConvertImageToPdf(ByVal bImage() As Byte, ByRef m_bPdf() As Byte) As Boolean
        Dim opdf As New Document
        Dim oPage As New DocumentBuilder(opdf)

        Dim bfichier As New MemoryStream(bImage)

        Dim mstream As New MemoryStream
        Try
            Dim i As Integer
            Dim wh As PageSetup
            Dim nbFrames As Integer
            'initialisation de MyPicture
            Using MyPicture As Image = Image.FromStream(bfichier)
                ' A single-page image gives a count of 1, so the loop runs once and no break is
                ' inserted.
                nbFrames = MyPicture.GetFrameCount(FrameDimension.Page)
                For i = 0 To nbFrames - 1
                    If i <> 0 Then
                        ' A section break before every frame except the first gives each frame its
                        ' own section. That section's PageSetup can then be sized independently.
                        oPage.InsertBreak(BreakType.SectionBreakNewPage)
                    End If
                    MyPicture.SelectActiveFrame(FrameDimension.Page, i)
                    wh = oPage.PageSetup

                    ' PixelToPoint converts pixels to points at the image's DPI, pixels times 72
                    ' divided by DPI. For example, 2480 pixels at 300 DPI gives 595.2 points.
                    wh.PageWidth = ConvertUtil.PixelToPoint(MyPicture.Width, MyPicture.HorizontalResolution)
                    wh.PageHeight = ConvertUtil.PixelToPoint(MyPicture.Height, MyPicture.VerticalResolution)
                    ' The Double page sizes are passed ByRef to Integer parameters. VB converts
                    ' them in and writes them back, so the sizes end up as whole points, with a
                    ' maximum of 1580.
                    ResizeToMaxSize(wh.PageWidth, wh.PageHeight)

                    ' The picture is positioned relative to the page at 0,0 and given the page's
                    ' own size, so it covers the full page whatever the margins are.
                    Dim shape As Aspose.Words.Drawing.Shape = oPage.InsertImage(MyPicture, Aspose.Words.Drawing.RelativeHorizontalPosition.Page, 0.0, Aspose.Words.Drawing.RelativeVerticalPosition.Page, 0.0, wh.PageWidth, wh.PageHeight, Aspose.Words.Drawing.WrapType.Square)
                Next
            End Using

            opdf.Save(mstream, SaveFormat.Pdf)
            ReDim m_bPdf(mstream.Length - 1)
            Dim br As BinaryReader = New BinaryReader(mstream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(mstream.Length)
            br.Close()
            br = Nothing
            Return True
        Catch ex As Exception
            Return False
        Finally
            bfichier.Close()
            mstream.Close()
            bfichier.Dispose()
            mstream.Dispose()
            bfichier = Nothing
            mstream = Nothing
            opdf = Nothing
            oPage = Nothing

        End Try
    End Function

    'Charge un fichier Image dans une section Pdf à partir d'un array de bytes
    Public Shared Function ConvertImageToPdf3(ByVal bImage() As Byte, ByRef m_bPdf() As Byte) As Boolean
        ' Uses the Aspose.Pdf.Generator API instead of Aspose.Words. A single section holds a
        ' single image.
        Dim bfichier As New MemoryStream(bImage)
        Dim mstream As New MemoryStream
        Try
            Dim section As New Aspose.Pdf.Generator.Section
            Dim pdfDoc As New Aspose.Pdf.Generator.Pdf
            pdfDoc.Sections.Add(section)
            Dim oImage As Aspose.Pdf.Generator.Image
            Using Pic As Image = Image.FromStream(bfichier)
                ' Re-encodes the picture into mstream in its original format while Pic is still
                ' open. mstream itself outlives the Using block.
                Pic.Save(mstream, Pic.RawFormat)

                oImage = New Aspose.Pdf.Generator.Image(section)
                section.Paragraphs.Add(oImage)

                ' ImageFileType is set to Jpeg for every input, whatever format RawFormat wrote.
                oImage.ImageInfo.ImageFileType = Aspose.Pdf.Generator.ImageFileType.Jpeg
                oImage.ImageInfo.ImageStream = mstream
            End Using

            Dim pdfStream As New MemoryStream
            ' Rewinds mstream so its image data is read from the start when pdfDoc is saved.
            mstream.Position = 0
            pdfDoc.Save(pdfStream)

            ReDim m_bPdf(pdfStream.Length - 1)
            Dim p As New BinaryReader(pdfStream)
            p.BaseStream.Position = 0
            m_bPdf = p.ReadBytes(pdfStream.Length)
            p.Close()
            p = Nothing
            Return True
        Catch ex As Exception
            Return False
        Finally
            bfichier.Close()
            mstream.Close()
            bfichier.Dispose()
            mstream.Dispose()
            bfichier = Nothing
            mstream = Nothing
        End Try
    End Function

    'Ramène la plus grande dimension à 1580 en gardant les proportions
    Private Shared Function ResizeToMaxSize(ByRef width As Integer, ByRef height As Integer) As Boolean
        Dim maxSize As Integer = 1580
        Dim mode As Integer = 0
        ' When both sides exceed the limit, the longer side drives the scaling. With equal sides,
        ' mode 2 applies and the height drives it.
        If width > maxSize And height > maxSize Then
            If width > height Then
                mode = 1
            Else
                mode = 2
            End If
        Else
            ' Only one side can exceed the limit in this branch, so at most one of these two tests
            ' sets mode.
            If width > maxSize Then
                mode = 1
            End If
            If height > maxSize Then
                mode = 2
            End If
        End If

        If mode = 1 Then
            ' For example, 2000 by 1000 gives height CInt(1000 * 1580 / 2000) = 790 and width
            ' 1580. The division is floating point, and CInt rounds halves to even.
            height = CInt(height * maxSize / width)
            width = maxSize
        ElseIf mode = 2 Then
            ' For example, 1000 by 3160 gives width CInt(1000 * 1580 / 3160) = 500 and height
            ' 1580.
            width = CInt(width * maxSize / height)
            height = maxSize
        End If
        Return True
    End Function

    'Convertit une chaine de character en fichier pdf à partir d'un array de bytes
    Public Shared Function ConvertStringToPdf(ByVal value As String, ByRef m_bPdf() As Byte) As Boolean
        Dim builder As DocumentBuilder
        Dim doc As Document
        Dim stream As New MemoryStream
        Try
            doc = New Document()
            builder = New DocumentBuilder(doc)
            builder.Font.Name = My.MyApplication.LookupString(1111907670)
            builder.Font.Size = 10
            builder.Writeln(value)
            doc.Save(stream, Aspose.Words.SaveFormat.Pdf)

            ReDim m_bPdf(stream.Length - 1)
            Dim br As BinaryReader = New BinaryReader(stream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(stream.Length)
            br.Close()
            br = Nothing

            Return True
        Catch ex As Exception
            Return False
        Finally
            stream.Close()
            stream.Dispose()
            stream = Nothing
            doc = Nothing
            builder = Nothing

        End Try
    End Function

    'Convertit un fichier butes Text en pdf
    Public Shared Function ConvertTextToPdf(ByVal bTxt() As Byte, ByRef m_bPdf() As Byte) As Boolean
        Dim bfichier As New MemoryStream(bTxt)
        Dim doc As Document
        Dim mstream As New MemoryStream
        Try
            ' No load format is given, so Aspose.Words detects it from the bytes. The same call
            ' therefore accepts any format that Aspose.Words can read.
            doc = New Document(bfichier)
            Dim options As Aspose.Words.Saving.SaveOptions = Aspose.Words.Saving.SaveOptions.CreateSaveOptions(SaveFormat.Pdf)
            options.PrettyFormat = True
            doc.Save(mstream, options)

            ReDim m_bPdf(mstream.Length - 1)

            Dim br As BinaryReader = New BinaryReader(mstream)
            br.BaseStream.Position = 0
            m_bPdf = br.ReadBytes(mstream.Length)
            br.Close()
            br = Nothing

            Return True
        Catch ex As Exception
            Return False
        Finally
            doc = Nothing
            bfichier.Close()
            mstream.Close()
            bfichier.Dispose()
            mstream.Dispose()
            bfichier = Nothing
            mstream = Nothing

        End Try
    End Function

    'Sauvegarde un document pdf vers pdf
    Public Shared Function opensave(ByVal bPdf1() As Byte, ByRef m_bPdf() As Byte) As Boolean
        ' The input stream is opened read-only, because the second argument is False.
        Dim input As New MemoryStream(bPdf1, False)
        Dim output As New MemoryStream
        Dim res As Boolean
        Try
            Dim doc As Aspose.Pdf.Document = New Aspose.Pdf.Document(input)
            doc.Save(output)
            output.Position = 0
            ReDim m_bPdf(output.Length - 1)
            ' A single Read call fills the whole array from the rewound MemoryStream.
            output.Read(m_bPdf, 0, output.Length)

            res = True
        Catch ex As Exception
            ' Only this converter clears the output array on failure, so a False result here comes
            ' with m_bPdf set to Nothing.
            m_bPdf = Nothing
            res = False
        End Try
        ' The cleanup runs after the Try block rather than in a Finally. It is still reached on
        ' both paths, because the Catch handles the exception instead of rethrowing it.
        output.Close()
        input.Close()
        output.Dispose()
        input.Dispose()
        output = Nothing
        input = Nothing
        Return res
    End Function

End Class
