' Part of the Aspose.Words stand-in: finds a file's format from its first bytes and keeps its text.
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace Aspose.Words

    Friend NotInheritable Class DocumentText

        Public Shared Function Read(ByVal bytes As Byte(), ByVal format As LoadFormat) As String
            ' Only LoadFormat.Mhtml is acted on. Any other value, Rtf included, leaves the format
            ' to be found from the bytes, so a file given as Rtf that does not start with {\rtf is
            ' read as HTML or plain text. Aspose.Words reads a file as the format it is told.
            If format = LoadFormat.Mhtml OrElse StartsWith(bytes, "MIME-Version") OrElse StartsWith(bytes, "From:") Then
                Dim mime As String = MimeText(bytes)
                If mime IsNot Nothing Then Return mime
            End If
            ' A PDF is refused here, though Aspose.Words can load PDF files as documents.
            If StartsWith(bytes, "%PDF") Then Throw New NotSupportedException("A PDF is not a Word document.")
            If bytes.Length >= 4 AndAlso bytes(0) = &HD0 AndAlso bytes(1) = &HCF AndAlso bytes(2) = &H11 AndAlso bytes(3) = &HE0 Then
                Throw New NotSupportedException("Binary Word files are not read by this stand-in.")
            End If
            If StartsWith(bytes, "PK") Then Return ZipText(bytes)
            Dim text As String = Decode(bytes)
            If text.TrimStart().StartsWith("{\rtf") Then Return RtfToText(text)
            If Regex.IsMatch(text, "<(html|body|p|div|br|table)\b", RegexOptions.IgnoreCase) Then Return HtmlToText(text)
            ' A text file holds no control characters other than line breaks, tabs and form feeds.
            If text.Any(Function(c) AscW(c) < 32 AndAlso c <> vbCr AndAlso c <> vbLf AndAlso c <> vbTab AndAlso AscW(c) <> 12) Then
                Throw New NotSupportedException("Unknown file format.")
            End If
            Return text
        End Function

        Private Shared Function StartsWith(ByVal bytes As Byte(), ByVal head As String) As Boolean
            If bytes.Length < head.Length Then Return False
            Return Encoding.ASCII.GetString(bytes, 0, head.Length) = head
        End Function

        ''' <summary>UTF-8 (with or without its mark) or UTF-16 with its mark, else Windows-1252.</summary>
        Private Shared Function Decode(ByVal bytes As Byte()) As String
            If bytes.Length >= 2 AndAlso ((bytes(0) = &HFF AndAlso bytes(1) = &HFE) OrElse (bytes(0) = &HFE AndAlso bytes(1) = &HFF)) Then
                Return New StreamReader(New MemoryStream(bytes), True).ReadToEnd()
            End If
            Try
                Return New UTF8Encoding(False, True).GetString(bytes).TrimStart(ChrW(&HFEFF))
            Catch ex As DecoderFallbackException
                Return Encoding.GetEncoding(1252).GetString(bytes)
            End Try
        End Function

        Private Shared Function MimeText(ByVal bytes As Byte()) As String
            Try
                Dim msg As MimeKit.MimeMessage = MimeKit.MimeMessage.Load(New MemoryStream(bytes))
                If msg.HtmlBody IsNot Nothing Then Return HtmlToText(msg.HtmlBody)
                Return msg.TextBody
            Catch ex As FormatException
                Return Nothing
            End Try
        End Function

        Private Shared Function ZipText(ByVal bytes As Byte()) As String
            Using zip As New ZipArchive(New MemoryStream(bytes), ZipArchiveMode.Read)
                Dim docx As ZipArchiveEntry = zip.GetEntry("word/document.xml")
                If docx IsNot Nothing Then
                    Dim w As XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"
                    Dim xml As XDocument = XDocument.Load(docx.Open())
                    Return String.Join(vbLf, xml.Descendants(w + "p").Select(
                        Function(p) String.Concat(p.Descendants().Select(
                            Function(e) If(e.Name = w + "t", e.Value, If(e.Name = w + "tab", vbTab, If(e.Name = w + "br", vbLf, "")))))))
                End If
                Dim odt As ZipArchiveEntry = zip.GetEntry("content.xml")
                If odt IsNot Nothing Then
                    Dim t As XNamespace = "urn:oasis:names:tc:opendocument:xmlns:text:1.0"
                    Dim xml As XDocument = XDocument.Load(odt.Open())
                    Return String.Join(vbLf, xml.Descendants().Where(Function(e) e.Name = t + "p" OrElse e.Name = t + "h").Select(Function(e) e.Value))
                End If
            End Using
            Throw New NotSupportedException("Unknown file format.")
        End Function

        Public Shared Function HtmlToText(ByVal html As String) As String
            Dim s As String = Regex.Replace(If(html, ""), "<(script|style|head)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            s = Regex.Replace(s, "\s+", " ")
            s = Regex.Replace(s, "<(br|/p|/div|/tr|/li|/h[1-6]|/table)\b[^>]*>", vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "</t[dh]\s*>", " ", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            s = System.Net.WebUtility.HtmlDecode(s)
            Return String.Join(vbLf, s.Split(ChrW(10)).Select(Function(l) l.Trim())).Trim()
        End Function

        ''' <summary>Keeps the text of an RTF file: groups such as fonts, colours and pictures are left out.</summary>
        Public Shared Function RtfToText(ByVal rtf As String) As String
            Dim sb As New StringBuilder()
            Dim depth As Integer = 0, skipFrom As Integer = Integer.MaxValue
            Dim skipped As String() = {"fonttbl", "colortbl", "stylesheet", "info", "pict", "header", "footer", "object", "listtable", "listoverridetable"}
            Dim i As Integer = 0
            While i < rtf.Length
                Dim c As Char = rtf(i)
                If c = "{"c Then
                    depth += 1
                    i += 1
                ElseIf c = "}"c Then
                    If depth <= skipFrom Then skipFrom = Integer.MaxValue
                    depth -= 1
                    i += 1
                ElseIf c = "\"c AndAlso i + 1 < rtf.Length Then
                    Dim m As Match = Regex.Match(rtf.Substring(i), "^\\(?:([a-z]+)(-?\d+)? ?|'([0-9a-fA-F]{2})|(.))")
                    i += m.Length
                    Dim word As String = m.Groups(1).Value
                    If depth >= skipFrom Then Continue While
                    If m.Groups(4).Value = "*" OrElse skipped.Contains(word) Then
                        skipFrom = depth
                    ElseIf word = "par" OrElse word = "line" Then
                        sb.Append(vbLf)
                    ElseIf word = "tab" Then
                        sb.Append(vbTab)
                    ElseIf word = "u" Then
                        sb.Append(ChrW(CInt(m.Groups(2).Value) And &HFFFF))
                        If i < rtf.Length AndAlso rtf(i) = "?"c Then i += 1
                    ElseIf m.Groups(3).Success Then
                        sb.Append(Encoding.GetEncoding(1252).GetString({Convert.ToByte(m.Groups(3).Value, 16)}))
                    ElseIf m.Groups(4).Success AndAlso "\{}".Contains(m.Groups(4).Value) Then
                        sb.Append(m.Groups(4).Value)
                    End If
                Else
                    If depth < skipFrom AndAlso c <> vbCr AndAlso c <> vbLf Then sb.Append(c)
                    i += 1
                End If
            End While
            Return sb.ToString().Trim()
        End Function
    End Class

End Namespace
